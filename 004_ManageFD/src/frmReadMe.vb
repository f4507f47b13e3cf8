''' <summary>
''' Shows the program's read-me text, ReadMe.txt beside the executable.
''' </summary>
Public Class frmReadMe

    Private Const msReadMeFile As String = "ReadMe.txt"

    Private Sub frmReadMe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' StartupPath is the executable's folder, so the file is found there whatever the current
        ' directory is.
        Dim sFile As String = System.IO.Path.Combine(Application.StartupPath, msReadMeFile)
        If System.IO.File.Exists(sFile) Then
            txtReadMe.Text = System.IO.File.ReadAllText(sFile)
        Else
            txtReadMe.Text = msReadMeFile & " was not found beside the program."
        End If
        txtReadMe.SelectionStart = 0
        ' Takes frmMain's icon so both windows show the same one.
        Me.Icon = frmMain.Icon
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
