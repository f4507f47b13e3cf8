' Writes a temporary INI file with a setup section and a data section, then reads it through
' cReadWriteHTMLPage into a list of cINIItem keys. A setup entry holds a control name, a data key
' and an optional size, while an entry without commas is taken as the value itself.
Imports System.IO

''' <summary>ReadINISettings through the kernel32 INI stand-in under stubs/.</summary>
Public Class IniTests

    <Fact>
    Public Sub IniSettingsFillTheKeys()
        UiThread.Run(
            Sub()
                Dim sFile As String = Path.Combine(Path.GetTempPath(), "page" & Guid.NewGuid().ToString("N") & ".ini")
                File.WriteAllLines(sFile, New String() {"[Setup]", "Name = txtName, CustName, 20", "City=txtCity,CustCity", "Plain=Just text", "", "[Data]", "custname=Asha Rao", "CustCity = Pune"})
                Dim oPage As New cReadWriteHTMLPage
                oPage.INIFileToRead = sFile
                ' This is given in lower case while the file says Setup, so section names match
                ' regardless of case, and the data key custname matches CustName in the same way.
                oPage.SetupSectionToRead = "setup"
                oPage.DataSectionToRead = "Data"
                For Each sKey As String In New String() {"Name", "City", "Plain", "Missing"}
                    oPage.INIKeys.Add(New cINIItem With {.INIKeyName = sKey})
                Next
                Assert.True(oPage.ReadINISettings())
                Assert.Equal("txtName", oPage.INIKeys(0).HTMLControlNameToWrite)
                Assert.Equal("Asha Rao", oPage.INIKeys(0).Value)
                Assert.Equal(20, oPage.INIKeys(0).ControlSizeToSet)
                Assert.Equal("Pune", oPage.INIKeys(1).Value)
                Assert.Equal("Just text", oPage.INIKeys(2).Value)
                ' ReadINISettings still returns True when a key is absent from the setup section,
                ' and the error message names the missing key.
                Assert.Equal("INI key to read not found. INI KeyName:-Missing", oPage.ErrorMessage)
            End Sub)
    End Sub
End Class
