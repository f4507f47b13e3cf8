Option Strict On
Option Explicit On

Imports BradeVik
Imports BradeVik.mCommonGlobals
Imports System.Data

''' <summary>
''' Loads depositor master rows from mst_depositors into a DataTable that callers read back through
''' Datatable_Depositors; cPPF uses it for the PPF opening balance and its date.
''' </summary>
Public Class cDepositor


    Private moDatatable_Depositors As DataTable

    Private msErrorMsg As String
    Private miDepositorIdToGet As Integer

    Private mocException As New cException

    Public ReadOnly Property Datatable_Depositors() As DataTable
        Get
            Datatable_Depositors = moDatatable_Depositors
        End Get
    End Property

    Public WriteOnly Property DepositorIdToGet() As Integer
        Set(ByVal lDepositorId As Integer)
            miDepositorIdToGet = lDepositorId
        End Set
    End Property

    ''' <summary>
    ''' True selects every depositor, while False filters on the id set through DepositorIdToGet, so
    ''' set that id first. The function returns True once the fetch call returns. On an exception it
    ''' stores a message, passes the exception to cException and returns False.
    ''' </summary>
    Public Function GetDepositors(ByVal bOneOrAll As Boolean) As Boolean

        Dim lsql As String
        Try
            If bOneOrAll = True Then
                lsql = "SELECT * FROM mst_depositors"
            Else
                lsql = "SELECT * FROM mst_depositors WHERE DepositorId = " & miDepositorIdToGet

            End If

            moDatatable_Depositors = GetDataTableUsingDataReader(lsql, "Depositors", msErrorMsg)

            GetDepositors = True
        Catch ex As Exception
            If GetDepositors = False Then
                msErrorMsg = "Error Occured while getting depositors"
                mocException.HandleException(ex)
            End If
        End Try
    End Function

End Class
