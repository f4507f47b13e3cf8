Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>The main window, as a default instance that the other forms reach as frmMain.</summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ManageFD.frmMain
        End Sub

        ''' <summary>Before the main window loads: the database beside the program, the title and the demo mode.</summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            gsDataBasePath = Global.System.IO.Path.Combine(Global.System.Windows.Forms.Application.StartupPath, "managefd.mdb")
            gsMessageBox_Title = "Manage Fixed Deposit"
            CheckForDemoVersion()
        End Sub
    End Class
End Namespace
