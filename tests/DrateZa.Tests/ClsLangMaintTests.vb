Imports System.IO
Imports System.Reflection
Imports DrateZa

Public Class ClsLangMaintTests

    ''' <summary>
    ''' Every call returns a fresh, empty folder, so no test ever reads a language file that another
    ''' test wrote.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim sPath As String = Path.Combine(Path.GetTempPath(), "drateza" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sPath)
        Return sPath
    End Function

    Private Shared Function NewFile(ByVal sPath As String) As ClsLangMaint
        Dim oLang As New ClsLangMaint
        oLang.ProgramID = "APP"
        oLang.LanguageID = "ENG"
        oLang.LanguageFilePath = sPath
        Return oLang
    End Function

    <Fact>
    Public Sub LanguageFileSavedAndLoadedBack()
        Dim sPath As String = NewFolder()
        Dim oLang As ClsLangMaint = NewFile(sPath)
        ' Each AddLanguageId call adds the next message slot, so Message(1) and then Message(2)
        ' exist only after the matching call.
        oLang.AddLanguageId()
        oLang.Message(1) = "See log file for details"
        oLang.AddLanguageId()
        ' The literal tab and the doubled quotes check that both survive a save and load round
        ' trip unchanged.
        oLang.Message(2) = "Tab	and ""quote"""
        ' A leap day with a non-zero time checks that the full date and time are stored, not just
        ' the day.
        oLang.Date(2) = New Date(2020, 2, 29, 13, 5, 7)
        oLang.msLangFileID = "MYFILE"
        oLang.mnVersionNo = 1.01
        oLang.SaveLanguageFile()

        ' A second instance with the same settings reads the file back, so nothing is carried over
        ' in memory from the writer.
        Dim oRead As ClsLangMaint = NewFile(sPath)
        Assert.True(oRead.LoadLanguageFileNewFormat())
        Assert.Equal(2, oRead.MessageCount)
        Assert.Equal("See log file for details", oRead.GetLanguageString("1"))
        Assert.Equal(New Date(2020, 2, 29, 13, 5, 7), oRead.Date(2))
        Assert.Equal("Tab	and ""quote""", oRead.Message(2))
        ' An id with no message gives "", while a key that is not a message number, such as
        ' "Save", comes back as itself.
        Assert.Equal("", oRead.GetLanguageString("3"))
        Assert.Equal("Save", oRead.GetLanguageString("Save"))
        Assert.Equal("MYFILE", oRead.msLangFileID)
        ' mnVersionNo compares as a Single, so the expected value is 1.01F.
        Assert.Equal(1.01F, oRead.mnVersionNo)
        Assert.StartsWith("MYFILE :", oRead.msDisplayString)
        Assert.EndsWith("APPENG.LANG Version: 1.01", oRead.msDisplayString)
        Assert.Equal(2, oRead.mFillDataTable.Rows.Count)
        ' Rows that were just loaded carry no pending changes, and the Date column cannot be
        ' edited.
        Assert.Null(oRead.mFillDataTable.GetChanges())
        Assert.True(oRead.mFillDataTable.Columns("Date").ReadOnly)
    End Sub

    <Fact>
    Public Sub MissingFilesGiveFalse()
        Dim oLang As ClsLangMaint = NewFile(NewFolder())
        ' When no file exists in the folder, both loaders report False instead of throwing.
        Assert.False(oLang.LoadLanguageFileNewFormat())
        Assert.False(oLang.LoadLanguageFile())
    End Sub

    <Fact>
    Public Sub DefinitionsSavedReloadedAndSwitched()
        Dim oLang As New ClsLangMaint
        ' ClientConfigPath is shared by all instances, which is why the new instances below load
        ' without setting it; the Finally block resets it so later tests don't inherit the
        ' temporary folder.
        oLang.ClientConfigPath = NewFolder()
        Try
            ' On an empty folder the definitions load with ENG as the current language.
            oLang.LoadLangDefinitions()
            Assert.Equal("ENG", oLang.LanguageID)
            oLang.LanguageID = "FRE"
            oLang.LanguageName = "French"
            oLang.FontName = "Arial"
            oLang.FontSize = 10
            oLang.FontCharSet = 178
            oLang.SaveLangDefinition(True)

            ' Accepting a renamed language in the setup keeps its character set.
            Using ofrm As New frmLangDefSetup
                ' Designer controls are read through their private fields, whose names carry a
                ' leading underscore.
                Dim Field = Function(sName As String) GetType(frmLangDefSetup).GetField("_" & sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ofrm)
                GetType(frmLangDefSetup).GetProperty("FormIcon", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(ofrm, ofrm)
                ofrm.Show()
                CType(Field("cboLanguage"), ComboBox).SelectedIndex = 1
                ofrm.ActiveControl = CType(Field("txtLangName"), TextBox)
                CType(Field("txtLangName"), TextBox).Text = ""
                CType(Field("txtLangName"), TextBox).Text = "French"
                CType(Field("cmdAccept"), Button).PerformClick()
            End Using

            Dim oRead As New ClsLangMaint
            oRead.LoadLangDefinitions()
            Assert.Equal(2, oRead.TotalLanguages)
            Assert.Equal("ENG", oRead.LanguageID)
            Assert.Equal("French", oRead.LanguageName(2))
            ' The chosen language is persisted, so a fresh instance loads with pointer 2 and FRE's
            ' font settings.
            oRead.SetCurrentLangPointer("FRE")

            Dim oSwitched As New ClsLangMaint
            oSwitched.LoadLangDefinitions()
            Assert.Equal(2, oSwitched.CurrentLangPointer)
            Assert.Equal("FRE", oSwitched.LanguageID)
            Assert.Equal("Arial", oSwitched.FontName)
            Assert.Equal(10.0F, oSwitched.FontSize)
            Assert.Equal(178.0F, oSwitched.FontCharSet)

            ' Deleting the current language leaves one definition and a pointer of 0.
            oSwitched.DeleteLanguage()
            Dim oDeleted As New ClsLangMaint
            oDeleted.LoadLangDefinitions()
            Assert.Equal(1, oDeleted.TotalLanguages)
            Assert.Equal(0, oDeleted.CurrentLangPointer)
        Finally
            oLang.ClientConfigPath = ""
        End Try
    End Sub
End Class
