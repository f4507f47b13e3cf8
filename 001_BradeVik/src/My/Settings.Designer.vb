Option Strict On
Option Explicit On


Namespace My

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                   If Not addedHandler Then
                        SyncLock addedHandlerLockObject
                            If Not addedHandler Then
                                AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                                addedHandler = True
                            End If
                        End SyncLock
                    End If
#End If
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace

Public Module mCommonGlobals

    Public Enum DataSourceType
        NotSet
        SQLServer
        Access
        MySQL
    End Enum

    Public Enum ModifyStatus
        NEW_RCD = 1
        OLD_RCD
        MOD_RCD
        DEL_RCD
    End Enum

    Public Enum DataEncodingSchema
        ForTextSMS = &H0
        ForFlashSMS = &HF0
        ForBinarySMS = &HF5
    End Enum

    Public Enum ApplicationType
        WebApplication = 1
        WindowsApplication = 2
    End Enum

    Public Enum ErrorType
        BlankUserID = 1
        BlankPassword = 2
        BlankSenderID = 3
        BlankSMS = 4
        BlankApplicationType = 5
        BlankReceipientList = 6
        InValidUserID = 7
        InValidPassword = 8
        InValidSenderName = 9
        InSufficientCredits = 10
    End Enum


    Public Enum MessageType
        TextMessage = &H0
        FlashMessage = &H7
        BinaryMessage = &H2
    End Enum

    Public Enum ResponseState
        AddCustomeMessage = 0
        SendSMSToMultipleAndGetUniqueID = 1
    End Enum


    Public Enum Alignments
        LeftAlign = 1
        CenterAlign
        RightAlign
    End Enum

    Public Enum CommandType
        ExecuteReader = 1
        ExecuteScalar
        ExecuteNonQuery
    End Enum

End Module
