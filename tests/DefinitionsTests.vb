Imports System.IO
Imports Xunit

''' <summary>
''' A new instance per test gives each test its own data folder, so definitions saved by one test
''' never reach another.
''' </summary>
Public Class DefinitionsTests
    Private ReadOnly root As String = MakeDataFolder()

    Public Sub New()
        AddRows(root, "tblCompany", {1, "Acme Tools"})
    End Sub

    ''' <summary>
    ''' The order matches the saved values below and, for the first two, the value lines of the
    ''' definition file.
    ''' </summary>
    Private Shared Function Fields(ByVal frm As Exp_Paychoice) As TextBox()
        Return {frm.TxtFileLocation, frm.txtFileName, frm.txtCompanyNumber, frm.TxtRegular, frm.TxtOT1, frm.TxtOT2, frm.txtOT3,
                frm.TxtVac, frm.TxtHoliday, frm.TxtSick, frm.txtPTO, frm.txtJury, frm.txtBereavement}
    End Function

    <Fact>
    Public Sub SavedDefinitions_ComeBackAtTheNextStart()
        Dim saved As String() = {Path.Combine(root, "Elsewhere"), "Hours.txt", "0042", "R1", "A1", "A2", "A3", "V1", "H1", "S1", "P1", "J1", "B1"}
        Using frm As Exp_Paychoice = OpenForm()
            For ix As Integer = 0 To saved.Length - 1
                Fields(frm)(ix).Text = saved(ix)
            Next
            frm.SetDefinitions()
        End Using

        ' A second form loads what SetDefinitions wrote, so every field must come back as typed.
        Using frm As Exp_Paychoice = OpenForm()
            Assert.Equal(saved, Fields(frm).Select(Function(f) f.Text))
        End Using
    End Sub

    <Fact>
    Public Sub AShortDefinitionFile_KeepsItsValues_AndTheDefaultsForTheRest()
        Dim defaults As String()
        Using frm As Exp_Paychoice = OpenForm()
            defaults = Fields(frm).Select(Function(f) f.Text).ToArray()
        End Using
        ' Two header lines come first, then values in field order; with only the location and file
        ' name given, the other eleven fields keep the defaults read from the first form.
        File.WriteAllText(Path.Combine(root, "ExportDef", "TP_Paychoice.def"), "V4.00" & vbCrLf & "***" & vbCrLf & "Loc" & vbCrLf & "Name.txt")

        Using frm As Exp_Paychoice = OpenForm()
            Assert.Equal({"Loc", "Name.txt"}.Concat(defaults.Skip(2)), Fields(frm).Select(Function(f) f.Text))
        End Using
    End Sub
End Class
