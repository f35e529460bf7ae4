Imports System.IO
Imports Mono.Data.Sqlite
Imports Xunit

' The tests share the form's module state, the environment and the one message loop.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Data folders in tpCentral's format, and the modal windows that the form opens.
''' </summary>
Module tpTestHelper
    ''' <summary>
    ''' A new data folder, recorded as tpCentral records it, in an application-data folder of its
    ''' own so that the user's own is left untouched.
    ''' </summary>
    Function MakeDataFolder() As String
        Dim tmp As String = Path.Combine(Path.GetTempPath(), "tpTest" & Guid.NewGuid.ToString("N"))
        Dim root As String = Path.Combine(tmp, "TA")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(tmp, "config"))
        Directory.CreateDirectory(Path.Combine(tmp, "config", "ZalvaRex"))
        File.WriteAllText(Path.Combine(tmp, "config", "ZalvaRex", "DataPath.txt"), root & vbLf)
        Directory.CreateDirectory(root)
        Return root
    End Function

    ''' <summary>
    ''' Makes the SQLite tpData.mdb in folder with the stand-in schema and adds rows to table.
    ''' </summary>
    Sub AddRows(ByVal folder As String, ByVal table As String, ByVal ParamArray rows()() As Object)
        Dim file As String = Path.Combine(folder, "tpData.mdb")
        Directory.CreateDirectory(folder)
        Dim isNew As Boolean = Not System.IO.File.Exists(file)
        Using cn As New SqliteConnection("Data Source=" & file)
            cn.Open()
            If isNew Then
                Using cmd As New SqliteCommand(System.IO.File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tpData.sql")), cn)
                    cmd.ExecuteNonQuery()
                End Using
            End If
            For Each row As Object() In rows
                Using cmd As New SqliteCommand("INSERT INTO " & table & " VALUES (" & String.Join(", ", Enumerable.Repeat("?", row.Length)) & ")", cn)
                    For Each value As Object In row
                        cmd.Parameters.Add(New SqliteParameter With {.Value = value})
                    Next
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Runs act, handing each modal window that opens meanwhile to onModal.
    ''' </summary>
    Sub WhileModal(ByVal act As Action, ByVal onModal As Action(Of Form))
        Using watcher As New Timer With {.Interval = 100}
            AddHandler watcher.Tick, Sub()
                                         For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                             If frm.Modal AndAlso frm.Visible Then onModal(frm)
                                         Next
                                     End Sub
            watcher.Start()
            act()
        End Using
    End Sub

    ''' <summary>
    ''' Runs act and closes each message box that it shows; returns them as "caption: text".
    ''' </summary>
    Function Messages(ByVal act As Action) As List(Of String)
        Dim shown As New List(Of String)
        WhileModal(act, Sub(box)
                            shown.Add(box.Text & ": " & CStr(box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                            box.Close()
                        End Sub)
        Return shown
    End Function

    ''' <summary>
    ''' The form, shown as the program shows it: Load runs.
    ''' </summary>
    Function OpenForm() As Exp_Paychoice
        Dim frm As New Exp_Paychoice
        frm.Show()
        Return frm
    End Function
End Module
