Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>The Language Editor's main window.</summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DrateZa.frmLangMaint
        End Sub
    End Class
End Namespace
