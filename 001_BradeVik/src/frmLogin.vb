' Shows a login dialog and hands the entered credentials back through its properties once it
' hides. The caller shows the form, then reads UserId, Password, CancelSelected and
' RememberPassword after it is hidden. Accept stores the text box values only when the user name
' is not blank. Cancel, Escape and a user-initiated close all set the cancel flag instead. On
' load, every text box, including nested ones, is wired so that Enter moves focus like Tab.
Imports DrateZa

Public Class frmLogin

    Private msCaption As String
    Private msImagePath As String
    Private msUserId As String
    Private msPassword As String
    ''' <summary>
    ''' True after Cancel, Escape or a user close; it is set back to False only by a successful
    ''' Accept.
    ''' </summary>
    Private mbCancelSelected As Boolean
    Private moGlobalGen As cGlobalGen
    Private mbRememberPassword As Boolean

    Friend Property Caption() As String
        Get
            Return msCaption
        End Get
        Set(ByVal Value As String)
            msCaption = Value
        End Set
    End Property

    Friend Property ImagePath() As String
        Get
            Return msImagePath
        End Get
        Set(ByVal Value As String)
            msImagePath = Value
        End Set
    End Property
    Friend Property UserId() As String
        Get
            Return msUserId
        End Get
        Set(ByVal Value As String)
            msUserId = Value
        End Set
    End Property
    Friend Property Password() As String
        Get
            Return msPassword
        End Get
        Set(ByVal Value As String)
            msPassword = Value
        End Set
    End Property
    Friend Property CancelSelected() As Boolean
        Get
            Return mbCancelSelected
        End Get
        Set(ByVal Value As Boolean)
            mbCancelSelected = Value
        End Set
    End Property
    Public Property RememberPassword() As Boolean
        Get
            Return mbRememberPassword
        End Get
        Set(ByVal Value As Boolean)
            mbRememberPassword = Value
        End Set
    End Property
    ''' <summary>
    ''' Walks the control tree recursively and attaches txt_KeyDown to every TextBox at any depth,
    ''' such as boxes inside group boxes. Running it twice would attach the handler twice, so one
    ''' Enter would send two Tabs.
    ''' </summary>
    Private Sub AcceptChanges(ByVal oContainer As Control)
        Dim oControl As Control

        For Each oControl In oContainer.Controls

            If TypeOf oControl Is TextBox Then
                AddHandler oControl.KeyDown, AddressOf txt_KeyDown
            End If

            ' A nonzero child count converts to True, so recursion only enters controls that
            ' contain other controls.
            If oControl.Controls.Count Then
                AcceptChanges(oControl)
            End If
        Next
    End Sub

    Private Sub txt_KeyDown(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs)


        ' Enter moves focus to the next control in tab order, so it does not trigger a button.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")

    End Sub

    Private Sub cmdAccept_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdAccept.Click

        ' Trim rejects a user name made only of spaces; a blank password is still accepted.
        If Trim(txtUserId.Text) = "" Then
            MsgBox("Please enter User Name")
            txtUserId.Focus()
            Exit Sub
        End If

        mbCancelSelected = False
        msUserId = txtUserId.Text
        msPassword = txtPassword.Text
        ' Hide keeps the instance alive, so the caller can still read the stored values.
        Hide()
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdCancel.Click
        mbCancelSelected = True
        Hide()
    End Sub
    Private Sub LoadFormLang()
        lblUserName.Text = "User Name"
        lblPassword.Text = "Password"
        cmdAccept.Text = "Accept"
        cmdCancel.Text = "Cancel"
        fraSystemPassword.Text = "Login Details "
    End Sub
    Public Sub New()
        MyBase.New()
        moGlobalGen = New cGlobalGen()
        'INITIALIZE YOUR WINFORM

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only a close by the user counts as cancel; other close reasons leave the flag as it was.
    ''' </summary>
    Private Sub frmLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            mbCancelSelected = True
        End If
        moGlobalGen = Nothing
    End Sub

    Private Sub frmLogin_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Enter does nothing here, while Escape cancels the same way the Cancel button does.
        If e.KeyCode = Keys.Enter Then

        ElseIf e.KeyCode = Keys.Escape Then
            mbCancelSelected = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadFormLang()
        AcceptChanges(Me)
    End Sub

    Private Sub optAccess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fraSystemPassword.Enter

    End Sub

    ''' <summary>
    ''' The user info group is enabled only while the SQL option is checked after a click; choosing
    ''' Windows authentication disables it.
    ''' </summary>
    Private Sub optSqlAuth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSqlAuth.Click
        If optSqlAuth.Checked = True Then
            fraUserInfo.Enabled = True
        Else
            fraUserInfo.Enabled = False
        End If
    End Sub

    Private Sub optWindowsAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWindowsAuth.CheckedChanged
        fraUserInfo.Enabled = False
    End Sub

    ''' <summary>
    ''' RememberPassword copies the checkbox state on entering either password box and on each
    ''' checkbox change, so it reflects whichever of these events came last.
    ''' </summary>
    Private Sub txtPassword_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.Enter
        If chkRemPassword.Checked = True Then
            mbRememberPassword = True
        Else
            mbRememberPassword = False
        End If

    End Sub

    Private Sub txtSqlPassword_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSqlPassword.Enter
        If chkRemPassword.Checked = True Then
            mbRememberPassword = True
        Else
            mbRememberPassword = False
        End If
    End Sub

    Private Sub chkRemPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemPassword.CheckedChanged
        If chkRemPassword.Checked = True Then
            mbRememberPassword = True
        Else
            mbRememberPassword = False
        End If
    End Sub
End Class
