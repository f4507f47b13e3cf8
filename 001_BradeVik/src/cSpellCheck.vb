''' <summary>
''' Runs a string through Microsoft Word's spelling checker by automation and writes the corrected
''' text back into the caller's variable. The text goes into a new hidden Word document by way of
''' the clipboard. Word checks it, and the document's content comes back the same way as plain text.
''' Both functions run identical steps. Each returns False on empty input or on a caught error,
''' which is shown in a message box.
''' </summary>
Public Class cSpellCheck

    ''' <summary>
    ''' sStr is ByRef, so the checked text replaces the caller's string. An empty string leaves it
    ''' untouched and returns False, the Boolean default.
    ''' </summary>
    Public Shared Function SpellCheck(ByRef sStr As String) As Boolean

        Dim oWord As Object
        Dim oActiveDoc As Object
        Dim oDataObj As IDataObject

        Try
            oWord = New Object
            If sStr = "" Then
                Exit Function
            End If
            oWord = CreateObject("Word.Application")
            oActiveDoc = oWord.Documents.Add
            'Make it invisible
            oWord.Visible = False
            oWord.WindowState = 0
            oWord.Top = -3000
            ' The clipboard is the only channel between this code and Word, so whatever the user
            ' had copied is replaced here.
            Clipboard.SetDataObject(sStr)

            With oActiveDoc
                .Content.Paste()
                .Activate()
                ' CheckSpelling runs Word's interactive check, so this call waits while the user
                ' works through the dialog.
                .CheckSpelling()
                .Content.Copy()
            End With
            oDataObj = Clipboard.GetDataObject
            ' If no plain text comes back, sStr keeps its original value, yet the function still
            ' returns True.
            If oDataObj.GetDataPresent(DataFormats.Text) Then
                sStr = oDataObj.GetData(DataFormats.Text)
            End If

            ' Marking the document saved lets Close discard it without Word asking to save.
            oActiveDoc.Saved = True
            oActiveDoc.Close()
            oActiveDoc = Nothing
            ' The result is set before Quit, so an error raised by Quit still returns True after
            ' the message box.
            SpellCheck = True
            oWord.Quit()
        Catch oExc As System.Runtime.InteropServices.COMException
            MessageBox.Show("Microsoft Word must be installed for Spell/Grammer Check to run.", "Spell Checker")

        Catch oEx As Exception
            MessageBox.Show("An error has occured.", "Spell Checker")
        End Try

    End Function


    ''' <summary>
    ''' Takes exactly the same steps as SpellCheck, with the same empty-input and error results.
    ''' </summary>
    Public Shared Function EntireSpellCheck(ByRef sStr As String) As Boolean

        Dim oWord As Object
        Dim oActiveDoc As Object
        Dim oDataObj As IDataObject


        Try
            oWord = New Object
            If sStr = "" Then
                Exit Function
            End If
            oWord = CreateObject("Word.Application")
            oActiveDoc = oWord.Documents.Add
            'Make it invisible
            oWord.Visible = False
            oWord.WindowState = 0
            oWord.Top = -3000
            Clipboard.SetDataObject(sStr)

            With oActiveDoc
                .Content.Paste()
                .Activate()
                .CheckSpelling()
                .Content.Copy()
            End With
            oDataObj = Clipboard.GetDataObject
            If oDataObj.GetDataPresent(DataFormats.Text) Then
                sStr = oDataObj.GetData(DataFormats.Text)
            End If

            oActiveDoc.Saved = True
            oActiveDoc.Close()
            oActiveDoc = Nothing
            EntireSpellCheck = True
            oWord.Quit()
        Catch oExc As System.Runtime.InteropServices.COMException
            MessageBox.Show("Microsoft Word must be installed for Spell/Grammer Check to run.", "Spell Checker")

        Catch oEx As Exception
            MessageBox.Show("An error has occured.", "Spell Checker")
        End Try



    End Function

End Class
