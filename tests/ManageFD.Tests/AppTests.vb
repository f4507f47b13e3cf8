Imports System.IO
Imports ManageFD

Public Class AppTests

    Private Shared Function MissingDatabase() As String
        ' The folder part is a new GUID that is never created, so the database file never exists.
        Return Path.Combine(Path.GetTempPath(), "nodb" & Guid.NewGuid().ToString("N"), "managefd.mdb")
    End Function

    <Fact>
    Public Sub MainWindowOpensInDemoModeAndEveryMenuItemOpensItsForm()
        UiThread.Run(
            Sub()
                gsDataBasePath = MissingDatabase()
                ' With the database missing, the demo check is expected to switch to demo mode.
                CheckForDemoVersion()
                Assert.True(gbIsDemoVersion)
                Dim oMain As frmMain = Global.ManageFD.My.MyProject.Forms.frmMain
                oMain.Show()
                Assert.StartsWith("Manage Fixed Deposit", oMain.Text)
                ' In demo mode the title starts with the product name and has no "+", and the
                ' Register item is offered.
                Assert.DoesNotContain("+", oMain.Text)
                Assert.True(oMain.RegisterToolStripMenuItem.Available)
                Dim oFaults As New List(Of String)
                Dim iItems As Integer = 0
                ' FormCloser collects the names of the forms it closes. The list is cleared before
                ' each click, so it holds only what that click opened.
                Using oCloser As New FormCloser(oMain)
                    For Each oItem As ToolStripMenuItem In AllItems(oMain.MenuStrip1.Items)
                        ' Only leaf items are clicked, and only if they are available and are not
                        ' Exit.
                        If oItem.DropDownItems.Count > 0 OrElse Not oItem.Available OrElse oItem.Text.Contains("Exit") Then Continue For
                        iItems += 1
                        oCloser.Closed.Clear()
                        oItem.PerformClick()
                        Dim sForms As String = String.Join(",", oCloser.Closed)
                        ' More than 10 closed forms is counted as a form that keeps reopening.
                        ' Backup must show exactly one message box, and every other item must open
                        ' at least one form that is not a message box.
                        If oCloser.Closed.Count > 10 Then
                            oFaults.Add(oItem.Text & " keeps showing " & sForms)
                        ElseIf oItem Is oMain.BackupToolStripMenuItem Then
                            If sForms <> "MessageBoxForm" Then oFaults.Add("Backup showed " & sForms)
                        ElseIf oCloser.Closed.All(Function(s) s = "MessageBoxForm") Then
                            oFaults.Add(oItem.Text & " opened no form: " & sForms)
                        End If
                    Next
                End Using
                oMain.Close()
                Assert.Empty(oFaults)
                ' The walk must reach at least 25 clickable items, so a menu that fails to load
                ' cannot pass unnoticed.
                Assert.True(iItems >= 25, iItems & " menu items")
            End Sub)
    End Sub

    ''' <summary>
    ''' The walk is depth first, yielding a parent before its children and skipping separators and
    ''' other items that are not menu items.
    ''' </summary>
    Private Shared Iterator Function AllItems(ByVal oItems As ToolStripItemCollection) As IEnumerable(Of ToolStripMenuItem)
        For Each oItem As ToolStripItem In oItems
            Dim oMenu As ToolStripMenuItem = TryCast(oItem, ToolStripMenuItem)
            If oMenu Is Nothing Then Continue For
            Yield oMenu
            For Each oChild As ToolStripMenuItem In AllItems(oMenu.DropDownItems)
                Yield oChild
            Next
        Next
    End Function

    <Fact>
    Public Sub DatabaseIsTheAccessFileAndAMissingOneIsReported()
        gsDataBasePath = MissingDatabase()
        Dim oDatabase As BradeVik.cDatabase = Nothing
        ' InitializaDatabase builds an Access database object on gsDataBasePath even though the
        ' file does not exist.
        InitializaDatabase(oDatabase)
        Assert.Equal(BradeVik.mCommonGlobals.DataSourceType.Access, oDatabase.DatabaseType)
        Assert.Equal(gsDataBasePath, oDatabase.MDBPath)
        Dim sError As String = ""
        ' Passing Nothing makes OpenConnection build its own object. On a missing file it returns
        ' False with the path error, the reader returns Nothing, and the TDS rate is 0.
        oDatabase = Nothing
        Assert.False(mGlobal.OpenConnection(oDatabase, sError))
        Assert.StartsWith("The database can't be opened. Invalid database path", sError)
        Assert.Null(GetDataTableUsingDataReader("SELECT * FROM mst_bank", "Banks", sError))
        Assert.Equal(0.0, GetTDSRate(Date.Today))
    End Sub

    <Fact>
    Public Sub DemoVersionRefusesNewDepositsWhenTheCountCannotBeRead()
        UiThread.Run(
            Sub()
                gsDataBasePath = MissingDatabase()
                gbIsDemoVersion = True
                Dim oCloser As New FormCloser(Nothing)
                ' In demo mode a save is refused when the deposit count cannot be read, and it is
                ' allowed outside demo mode. The flag is set back to True at the end, the state
                ' the demo check leaves.
                Assert.False(AllowSaveForTrialVersion("D"))
                oCloser.Dispose()
                gbIsDemoVersion = False
                Assert.True(AllowSaveForTrialVersion("D"))
                gbIsDemoVersion = True
            End Sub)
    End Sub
End Class
