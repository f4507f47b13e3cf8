' Loads agent rows from mst_Agent into Datatable_Agents; set AgentIdToGet before GetAgents(False)
' to fetch one agent, or call GetAgents(True) to fetch all.
Imports System.Data
Imports System.Data.SqlClient

Public Class cAgent
    Private moDatatable_Agents As DataTable
    Private msErrorMsg As String
    Private miAgentIdToGet As Integer
    Private mocException As New BradeVik.cException

    ReadOnly Property Datatable_Agents() As DataTable
        Get
            Return moDatatable_Agents
        End Get
    End Property


    WriteOnly Property AgentIdToGet() As Integer
        Set(ByVal value As Integer)
            miAgentIdToGet = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True once the table is loaded; on an exception it records a message and returns
    ''' False.
    ''' </summary>
    Public Function GetAgents(ByVal bOneOrAll As Boolean) As Boolean
        Try
            Dim sQuery As String
            Select Case bOneOrAll
                Case True
                    sQuery = "SELECT * FROM mst_Agent"

                Case False
                    ' Uses the id last set through AgentIdToGet, which is 0 if it was never set.
                    sQuery = "SELECT * FROM mst_Agent WHERE AgentId = " & miAgentIdToGet

            End Select

            moDatatable_Agents = GetDataTableUsingDataReader(sQuery, "Agents", msErrorMsg)

            Return True

        Catch ex As Exception

            ' GetAgents here is the function's implicit return value, still False because Return
            ' True was not reached.
            If GetAgents = False Then
                msErrorMsg = "Error Occured while getting Agents"
                mocException.HandleException(ex)
            End If

        End Try

    End Function

End Class
