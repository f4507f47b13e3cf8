' Declares one part of a partial form class: its WithEvents control fields, its per-instance state
' fields, the constructor and disposal. The constructor builds the controls through
' InitializeComponent, and Dispose releases the component container before handing off to the base
' form.
Imports BradeVik
Imports ManageFD.mGlobal
Imports System.Data.OleDb



<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFixedDeposit
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls; each field stays Nothing until
    ''' InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents chkSearchCompanyFD As System.Windows.Forms.CheckBox
    Friend WithEvents btnShowData As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents txtIntOnApplication As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtApplicationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkIntonApplication As System.Windows.Forms.CheckBox
    Friend WithEvents dtPrematureFD As System.Windows.Forms.DateTimePicker
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cmbIntPayableToBranch As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmbIntPayableToBank As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectImageFile As System.Windows.Forms.Label
    Friend WithEvents lblImageFileName As System.Windows.Forms.Label
    Friend WithEvents btnOpenFile As System.Windows.Forms.Button
    Friend WithEvents tabCalcIntDetails As System.Windows.Forms.TabPage
    Friend WithEvents grdReport As System.Windows.Forms.DataGridView
    Friend WithEvents chkRecurringFD As System.Windows.Forms.CheckBox

    Private msFdFormMode As FDMode_UI
    Private mobankDataTable As DataTable
    ''' <summary>
    ''' Created with each form instance, while the other object fields here start as Nothing.
    ''' </summary>
    Private mocException As New cException
    'User level datatype objects to be used in the Form
    Private mocGlobalGen As BradeVik.cGlobalGen
    Private moCompaniesDataTable As DataTable
    Private moAgentDataTable As DataTable

    ''' <summary>
    ''' Starts False and mlDepositId starts at 0; mbChangesDone and mbRecalcInt are implicitly False
    ''' too.
    ''' </summary>
    Private mbDataLoading As Boolean = False
    Private mlDepositId As Long = 0
    Private mbChangesDone As Boolean

    Private mbRecalcInt As Boolean

    ''' <summary>
    ''' InitializeComponent must run first so every control field exists before other code touches
    ''' it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's disposal run even if disposing the container
        ' throws.
        Try
            ' When disposing is False, managed components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
