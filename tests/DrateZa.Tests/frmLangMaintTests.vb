Imports System.IO
Imports System.Reflection
Imports DrateZa

Public Class frmLangMaintTests

    <Fact>
    Public Sub EditorOpensFileAndSavesEditedMessage()
        Dim sPath As String = Path.Combine(Path.GetTempPath(), "drateza" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sPath)
        Dim oLang As New ClsLangMaint
        oLang.ProgramID = "APP"
        oLang.LanguageID = "ENG"
        oLang.LanguageFilePath = sPath
        oLang.AddLanguageId()
        oLang.Message(1) = "First"
        oLang.AddLanguageId()
        oLang.Message(2) = "Second"
        oLang.SaveLanguageFile()

        Using ofrm As New frmLangMaint
            ofrm.Show()
            Dim tForm As Type = GetType(frmLangMaint)
            Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
            tForm.GetMethod("ReadFile", flags).Invoke(ofrm, New Object() {"APP", "ENG", sPath, False})
            Dim grd As DataGridView = CType(tForm.GetField("_grdLanguage", flags).GetValue(ofrm), DataGridView)
            Assert.Equal(2, CType(grd.DataSource, DataTable).Rows.Count)
            Assert.Contains("APPENG.LANG Version: 1", CType(tForm.GetField("_lblVersion", flags).GetValue(ofrm), Label).Text)

            CType(grd.DataSource, DataTable).Rows(1)("Message") = "Second, edited"
            tForm.GetMethod("SaveLangFile", flags).Invoke(ofrm, Nothing)
            ofrm.Hide()
        End Using

        Dim oRead As New ClsLangMaint
        oRead.ProgramID = "APP"
        oRead.LanguageID = "ENG"
        oRead.LanguageFilePath = sPath
        Assert.True(oRead.LoadLanguageFileNewFormat())
        Assert.Equal("Second, edited", oRead.GetLanguageString("2"))
        Assert.Equal("First", oRead.GetLanguageString("1"))
    End Sub
End Class
