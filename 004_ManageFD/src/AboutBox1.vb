''' <summary>
''' Shows the title, version, copyright, company and description from the program's assembly
''' attributes.
''' </summary>
Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sTitle As String
        If My.Application.Info.Title <> "" Then
            sTitle = My.Application.Info.Title
        Else
            ' When the assembly's Title attribute is empty, the caption falls back to the assembly
            ' name, and GetFileNameWithoutExtension drops any text after its last dot.
            sTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = "About " & sTitle
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
        ' The icon is copied from frmMain, so this box shows the same icon as the main window.
        Me.Icon = frmMain.Icon
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
