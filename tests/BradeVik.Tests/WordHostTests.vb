Imports System.IO

''' <summary>The Word jobs, run on the Word stand-in under stubs/.</summary>
Public Class WordHostTests

    <Fact>
    Public Sub ReportIsWrittenAndSaved()
        UiThread.Run(
            Sub()
                ' Each run gets its own folder under the temp path, named from a new GUID without
                ' hyphens, so repeated or parallel runs never share a report.doc.
                Dim sFolder As String = Path.Combine(Path.GetTempPath(), "word" & Guid.NewGuid().ToString("N"))
                Directory.CreateDirectory(sFolder)
                Dim sInsert As String = Path.Combine(sFolder, "insert.txt")
                File.WriteAllText(sInsert, "Inserted line")
                Dim oWord As New cWordPrintNet
                oWord.InitWord()
                ' InitWord has to run before any output call, and it is expected to leave an open
                ' document in WrdDoc.
                Assert.NotNull(oWord.WrdDoc)
                oWord.OutTextToWord("Deposit report", cWordPrintNet.ReportDataType.Header, False)
                oWord.OutTextToWord("Body text", cWordPrintNet.ReportDataType.Detail, False)
                ' The separator is set before the table is started, and the data cell "SBI; Main"
                ' holds a semicolon, so the assert below checks that the cell reaches the table
                ' whole, tab-separated from "1000".
                oWord.DefaultSeparator = "|"
                oWord.StartTable()
                oWord.AddColumn()
                oWord.AddColumn()
                ' VB array bounds are upper bounds, so this is a 2 by 2 grid: row 0 is the heading
                ' row, and row 1 is the only data row.
                Dim aoData(1, 1) As Object
                aoData(0, 0) = "Bank" : aoData(0, 1) = "Amount"
                aoData(1, 0) = "SBI; Main" : aoData(1, 1) = "1000"
                oWord.SendDataToTable(aoData, cWordPrintNet.ReportDataType.Detail, True)
                oWord.InsertLine()
                oWord.InsertAFile(sInsert)
                oWord.InsertPageNo("Page ", 1, cWordPrintNet.ReportDataType.Footer, False)
                ' With mode "F" and a file name set, EndWord is expected to write the document to
                ' that path, which the asserts then read as plain text.
                oWord.OutPutMode = "F"
                oWord.ReportFileName = Path.Combine(sFolder, "report.doc")
                oWord.EndWord()
                Dim sText As String = File.ReadAllText(Path.Combine(sFolder, "report.doc"))
                Assert.Contains("Deposit report", sText)
                Assert.Contains("Body text", sText)
                Assert.Contains("Bank" & vbTab & "Amount", sText)
                Assert.Contains("SBI; Main" & vbTab & "1000", sText)
                Assert.Contains("Inserted line", sText)
                ' The page number is expected as the literal field marker "{PAGE}" after the "Page
                ' " prefix, not as a resolved number.
                Assert.Contains("Page {PAGE}", sText)
                ' The order checks put the header before the body and the body before the footer
                ' text.
                Assert.True(sText.IndexOf("Deposit report") < sText.IndexOf("Body text"))
                Assert.True(sText.IndexOf("Body text") < sText.IndexOf("Page {PAGE}"))
            End Sub)
    End Sub

    <Fact>
    Public Sub SpellCheckReturnsTheText()
        UiThread.Run(
            Sub()
                Dim sText As String = "Fixed deposit"
                ' Both checks are expected to return True and to leave correctly spelled text
                ' exactly as it was.
                Assert.True(cSpellCheck.SpellCheck(sText))
                Assert.Equal("Fixed deposit", sText)
                sText = "Whole text"
                Assert.True(cSpellCheck.EntireSpellCheck(sText))
                Assert.Equal("Whole text", sText)
            End Sub)
    End Sub
End Class
