Imports System.IO
Imports Xunit

''' <summary>
''' xUnit makes a new instance for each test, so each test gets a fresh data folder holding one
''' company.
''' </summary>
Public Class ButtonsTests
    Private ReadOnly updaters As String = Path.Combine(Application.StartupPath, "Payroll Export Updaters")

    Public Sub New()
        AddRows(MakeDataFolder(), "tblCompany", {1, "Acme Tools"})
    End Sub

    ''' <summary>
    ''' The ids of the running processes whose command line holds all of words.
    ''' </summary>
    Private Shared Function ProcessesWith(ByVal ParamArray words() As String) As Integer()
        ' Command lines come from /proc, so this works only where the system provides it; a
        ' process whose file read fails with an IOException counts as having an empty command
        ' line, which matches no non-empty word.
        Return Process.GetProcesses().Where(Function(p)
                                                Dim cmdLine As String = ""
                                                Try
                                                    cmdLine = File.ReadAllText("/proc/" & p.Id & "/cmdline")
                                                Catch ex As IOException
                                                End Try
                                                Return words.All(Function(w) cmdLine.Contains(w))
                                            End Function).Select(Function(p) p.Id).ToArray()
    End Function

    <Fact>
    Public Sub CheckForUpdates_StartsTheUpdater_OrSaysItFailed()
        Using frm As Exp_Paychoice = OpenForm()
            frm.btnUpdates.PerformClick()
            Dim started As Integer() = {}
            ' The updater starts after the click returns, so this polls up to 50 times at 100 ms,
            ' about five seconds, before failing.
            For tries As Integer = 1 To 50
                started = ProcessesWith("Exp_Paychoice_Updater.exe", "/checknow")
                If started.Length > 0 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.NotEmpty(started)
            ' Killing the updaters found keeps them from outliving the test.
            For Each id As Integer In started
                Process.GetProcessById(id).Kill()
            Next

            ' With the updaters folder moved aside the launch fails, and the second of the two
            ' message boxes reports it; the Finally puts the folder back for later tests.
            Directory.Move(updaters, updaters & ".away")
            Try
                Dim shown As List(Of String) = Messages(AddressOf frm.btnUpdates.PerformClick)
                Assert.Equal(2, shown.Count)
                Assert.Contains("Failed to launch Paychoice Updater.", shown(1))
            Finally
                Directory.Move(updaters & ".away", updaters)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheUserGuide_IsBesideTheProgram()
        Assert.True(File.Exists(Path.Combine(Application.StartupPath, "Exp_Paychoice.exe")))
        Assert.True(File.Exists(Path.Combine(Application.StartupPath, "PaychoiceExport.pdf")))
    End Sub
End Class
