Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports DrateZa

Public Class frmLangMaintTests

    ''' <summary>
    ''' These flags reach the form's private instance fields and methods through reflection.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function NewFolder() As String
        Dim sPath As String = Path.Combine(Path.GetTempPath(), "drateza" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sPath)
        Return sPath
    End Function

    ''' <summary>
    ''' Message i of each file reads "&lt;language&gt; i", for example "ENG 2", so the asserts can
    ''' tell which file and which row a text came from.
    ''' </summary>
    Private Shared Function NewFile(ByVal sPath As String, ByVal sLangId As String, ByVal iMessages As Integer) As ClsLangMaint
        Dim oLang As New ClsLangMaint
        oLang.ProgramID = "APP"
        oLang.LanguageID = sLangId
        oLang.LanguageFilePath = sPath
        For i As Integer = 1 To iMessages
            oLang.AddLanguageId()
            oLang.Message(i) = sLangId & " " & i
        Next
        Return oLang
    End Function

    ''' <summary>
    ''' Reload reads the file back with a fresh instance and fails the test if it cannot be loaded.
    ''' </summary>
    Private Shared Function Reload(ByVal sPath As String, ByVal sProgramId As String, ByVal sLangId As String) As ClsLangMaint
        Dim oRead As New ClsLangMaint
        oRead.ProgramID = sProgramId
        oRead.LanguageID = sLangId
        oRead.LanguageFilePath = sPath
        Assert.True(oRead.LoadLanguageFileNewFormat())
        Return oRead
    End Function

    ''' <summary>
    ''' The field name must match exactly; designer controls carry a leading underscore, as in
    ''' "_grdLanguage".
    ''' </summary>
    Private Shared Function FieldOf(Of T)(ByVal ofrm As frmLangMaint, ByVal sName As String) As T
        Return CType(GetType(frmLangMaint).GetField(sName, Flags).GetValue(ofrm), T)
    End Function

    Private Shared Sub ReadFile(ByVal ofrm As frmLangMaint, ByVal sProgramId As String, ByVal sLangId As String, ByVal sPath As String, ByVal bNewFile As Boolean)
        ' msFullPath has to be set before the private ReadFile runs, to
        ' <folder>\<program><language>.lang, for example APPENG.lang.
        GetType(frmLangMaint).GetField("msFullPath", Flags).SetValue(ofrm, Path.Combine(sPath, sProgramId & sLangId & ".lang"))
        GetType(frmLangMaint).GetMethod("ReadFile", Flags).Invoke(ofrm, New Object() {sProgramId, sLangId, sPath, bNewFile})
    End Sub

    ''' <summary>Answers every dialog that the form shows meanwhile with Yes, or with Open for a file dialog on sOpenFile, and lists their texts in oShown.</summary>
    Private Shared Function AnswerDialogs(ByVal ofrm As frmLangMaint, ByVal sOpenFile As String, Optional ByVal oShown As List(Of String) = Nothing) As Timer
        ' The timer ticks every 50 ms on the UI thread, so it still fires while the form waits on
        ' a modal dialog. Each tick sets the form's open-file dialog FileName and gives Yes to the
        ' first visible form other than ofrm, which closes it. Callers dispose the timer with
        ' Using once the action is done.
        Dim oTimer As New Timer With {.Interval = 50}
        AddHandler oTimer.Tick,
            Sub()
                For Each oDialog As Form In Application.OpenForms
                    If oDialog IsNot ofrm AndAlso oDialog.Visible Then
                        FieldOf(Of OpenFileDialog)(ofrm, "_OpenFileDialog1").FileName = sOpenFile
                        oDialog.DialogResult = DialogResult.Yes
                        If oShown IsNot Nothing Then oShown.Add(oDialog.Text)
                        Exit For
                    End If
                Next
            End Sub
        oTimer.Start()
        Return oTimer
    End Function

    ''' <summary>Types sText into the message cell of row iRow, as the grid takes it from a user.</summary>
    Private Shared Sub TypeMessage(ByVal grd As DataGridView, ByVal iRow As Integer, ByVal sText As String)
        ' Column 2 holds the message; DoEvents lets the grid enter edit mode before the assert
        ' checks it.
        grd.CurrentCell = grd.Rows(iRow).Cells(2)
        Application.DoEvents()
        Assert.True(grd.IsCurrentCellInEditMode)
        ' The text goes into the editing control, the same path a keystroke takes, rather than
        ' straight into the DataTable.
        grd.EditingControl.Text = sText
    End Sub

    <Fact>
    Public Sub EditorOpensFileAndSavesEditedMessage()
        Dim sPath As String = NewFolder()
        ' The file holds two messages, "ENG 1" and "ENG 2".
        NewFile(sPath, "ENG", 2).SaveLanguageFile()

        Using ofrm As New frmLangMaint
            ofrm.Show()
            ReadFile(ofrm, "APP", "ENG", sPath, False)
            Dim grd As DataGridView = FieldOf(Of DataGridView)(ofrm, "_grdLanguage")
            Assert.Equal(2, CType(grd.DataSource, DataTable).Rows.Count)
            Assert.Contains("APPENG.LANG Version: 1", FieldOf(Of Label)(ofrm, "_lblVersion").Text)

            ' Row 1 of the bound table is message 2, edited directly in the data source.
            CType(grd.DataSource, DataTable).Rows(1)("Message") = "Second, edited"
            ' A write that fails leaves the edit pending for the next save.
            Directory.Move(sPath, sPath & "-away")
            GetType(frmLangMaint).GetMethod("SaveLangFile", Flags).Invoke(ofrm, Nothing)
            Directory.Move(sPath & "-away", sPath)
            GetType(frmLangMaint).GetMethod("SaveLangFile", Flags).Invoke(ofrm, Nothing)
            ofrm.Hide()
        End Using

        Dim oRead As ClsLangMaint = Reload(sPath, "APP", "ENG")
        Assert.Equal("Second, edited", oRead.GetLanguageString("2"))
        Assert.Equal("ENG 1", oRead.GetLanguageString("1"))
    End Sub

    <Fact>
    Public Sub NewFileIsFilledThroughTheGridAndSaved()
        Dim sPath As String = NewFolder()
        Using ofrm As New frmLangMaint
            ofrm.Show()
            Using oTimer As Timer = AnswerDialogs(ofrm, "")
                ' bNewFile True opens NEW/FRE, which has no file yet; the dialogs it raises are
                ' answered with Yes.
                ReadFile(ofrm, "NEW", "FRE", sPath, True)
                Dim grd As DataGridView = FieldOf(Of DataGridView)(ofrm, "_grdLanguage")
                TypeMessage(grd, 0, "Bonjour")
                ' The last row is the grid's new row, so typing into it adds message 2.
                TypeMessage(grd, grd.Rows.Count - 1, "Au revoir")
                ' Moving the current cell back to row 0 ends the edit on the last row, so its
                ' value is committed before Save is clicked.
                grd.CurrentCell = grd.Rows(0).Cells(2)
                FieldOf(Of ToolStripMenuItem)(ofrm, "_SaveToolStripMenuItem").PerformClick()
            End Using
            ofrm.Hide()
        End Using

        Dim oRead As ClsLangMaint = Reload(sPath, "NEW", "FRE")
        Assert.Equal(2, oRead.MessageCount)
        Assert.Equal("Bonjour", oRead.GetLanguageString("1"))
        Assert.Equal("Au revoir", oRead.GetLanguageString("2"))
    End Sub

    <Fact>
    Public Sub CompareWithALongerFileAddsOneRowAMessage()
        Dim sPath As String = NewFolder()
        ' The ENG file has 4 messages and the FRE file has 7, so FRE has 3 that ENG lacks.
        NewFile(sPath, "ENG", 4).SaveLanguageFile()
        NewFile(sPath, "FRE", 7).SaveLanguageFile()
        Using ofrm As New frmLangMaint
            ofrm.Show()
            ReadFile(ofrm, "APP", "ENG", sPath, False)
            ' An edit not yet saved stays pending through the compare.
            CType(FieldOf(Of DataGridView)(ofrm, "_grdLanguage").DataSource, DataTable).Rows(1)("Message") = "ENG 2 edited"
            Using oTimer As Timer = AnswerDialogs(ofrm, Path.Combine(sPath, "APPFRE.lang"))
                FieldOf(Of ToolStripMenuItem)(ofrm, "_OpenCompareFileToolStripMenuItem").PerformClick()
            End Using
            Dim dt As DataTable = FieldOf(Of DataGridView)(ofrm, "_grdLanguage").DataSource
            ' After the compare, the grid holds ids 1 to 7: rows for messages 5 to 7 are added,
            ' each with FRE's text in "Compare Message", as row 6 shows with "FRE 7".
            Assert.Equal({1, 2, 3, 4, 5, 6, 7}, dt.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("Id"))))
            Assert.Equal("FRE 7", dt.Rows(6)("Compare Message"))
            ' Converting another file leaves the open file's edits to its own save.
            File.WriteAllLines(Path.Combine(sPath, "APPGER.lng"), File.ReadAllLines(Path.Combine(sPath, "APPFRE.lang")).Skip(1))
            Using oTimer As Timer = AnswerDialogs(ofrm, Path.Combine(sPath, "APPGER.lng"))
                FieldOf(Of ToolStripMenuItem)(ofrm, "_ConverLangFileToolStripMenuItem").PerformClick()
            End Using
            Assert.Equal("FRE 7", Reload(sPath, "APP", "GER").GetLanguageString("7"))
            ' Row 5 is id 6, so id 6 gets a text while id 7 stays empty. The saved ENG file then
            ' has 7 messages: the edited 2, an untouched 4, the filled 6 and an empty 7.
            dt.Rows(5)("Message") = "ENG 6"
            GetType(frmLangMaint).GetMethod("SaveLangFile", Flags).Invoke(ofrm, Nothing)
            ofrm.Hide()
        End Using

        Dim oRead As ClsLangMaint = Reload(sPath, "APP", "ENG")
        Assert.Equal(7, oRead.MessageCount)
        Assert.Equal("ENG 2 edited", oRead.GetLanguageString("2"))
        Assert.Equal("ENG 4", oRead.GetLanguageString("4"))
        Assert.Equal("ENG 6", oRead.GetLanguageString("6"))
        Assert.Equal("", oRead.GetLanguageString("7"))
    End Sub

    <Fact>
    Public Sub ClosingBeforeAnyFileIsOpenedShowsNoError()
        Dim oShown As New List(Of String)
        Using ofrm As New frmLangMaint
            ofrm.Show()
            ' With ShowMessage on, any error would raise a dialog; AnswerDialogs records each
            ' dialog's title, so an empty list shows that closing raised none.
            FieldOf(Of cException)(ofrm, "moException").ShowMessage = True
            Using oTimer As Timer = AnswerDialogs(ofrm, "", oShown)
                ofrm.Close()
            End Using
        End Using
        Assert.Empty(oShown)
    End Sub

    <Fact>
    Public Sub LargerFontShowsInTheGridAndKeepsEveryMenu()
        ' The settings object is reached through reflection on the form's assembly, and
        ' FontSetting is read and set late-bound; the old font is restored in Finally so later
        ' tests see the original.
        Dim oSettings As Object = GetType(frmLangMaint).Assembly.GetType("DrateZa.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Dim oOldFont As Font = oSettings.FontSetting
        oSettings.FontSetting = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Try
            Using ofrm As New frmLangMaint
                ofrm.Show()
                Dim oMenu As MenuStrip = FieldOf(Of MenuStrip)(ofrm, "_MenuStrip1")
                For Each oItem As ToolStripItem In oMenu.Items
                    ' Every top-level item must stay on the menu itself rather than in an
                    ' overflow, and must fit within the menu's width, while the grid takes the 11
                    ' pt font.
                    Assert.Equal(ToolStripItemPlacement.Main, oItem.Placement)
                    Assert.True(oItem.Bounds.Right <= oMenu.Width, oItem.Text & " is cut off")
                Next
                Assert.Equal(11.0F, FieldOf(Of DataGridView)(ofrm, "_grdLanguage").DefaultCellStyle.Font.Size)
                ofrm.Hide()
            End Using
        Finally
            oSettings.FontSetting = oOldFont
        End Try
    End Sub
End Class
