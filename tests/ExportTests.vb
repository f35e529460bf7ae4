Imports System.IO
Imports Xunit

Public Class ExportTests
    Private ReadOnly root As String = MakeDataFolder()
    ''' <summary>
    ''' Period folders sit under their company's folder, each with its own tpData.mdb.
    ''' </summary>
    Private ReadOnly period As String = Path.Combine(root, "Acme Tools", "2026-12-14")

    ''' <summary>
    ''' One company and one extracted pay period: two hourly employees, a salaried one and an
    ''' inactive one whose ID is not valid. Totals are minutes.
    ''' </summary>
    Public Sub New()
        AddRows(root, "tblCompany", {1, "Acme Tools"})
        AddRows(period, "tblSystem", {"2026-12-01 00:00:00", "2026-12-14 00:00:00"})
        ' The last two values are the active and hourly flags: Park (hourly 0) and Quinn (active
        ' 0) get no lines, and Quinn's five-digit ID raises no error; ID "12" is written as
        ' "0012".
        AddRows(period, "tblProfile", {1, 1, "12", "Lee, Ann", "Ann Lee", 1, 1}, {2, 1, "0345", "Ortiz, Ben", "Ben Ortiz", 1, 1},
                {3, 1, "0400", "Park, Cy", "Cy Park", 1, 0}, {4, 1, "99999", "Quinn, Di", "Di Quinn", 0, 1})
        ' PtrProfile, RegularTotal, OT1, OT2, OT3, VacTotal, HolTotal, SickTotal, PTOTotal, JuryTotal, BereavementTotal
        AddRows(period, "tblTotals", {1, 2430, 90, 0, 0, 0.25, 480, 0, 0, 0, 0}, {2, 4800, 0, 15, 6, 0, 0, 240, 120, 60, 30},
                {3, 4800, 0, 0, 0, 0, 0, 0, 0, 0, 0}, {4, 600, 0, 0, 0, 0, 0, 0, 0, 0, 0})
    End Sub

    ''' <summary>
    ''' The company number is right-aligned in four places, the hours zero-padded to ten characters
    ''' with two decimals and the name padded to 30, so every line has a fixed width.
    ''' </summary>
    Private Shared Function Line(ByVal empNum As String, ByVal code As String, ByVal hours As String, ByVal name As String) As String
        Return "  77" & empNum & "  " & code & "H" & hours & "+" & Space(26) & name.PadRight(30)
    End Function

    <Fact>
    Public Sub Export_WritesALinePerHourlyTotal_InTheCodesOrder()
        ' The folder does not exist yet; the export creates it before writing.
        Dim location As String = Path.Combine(root, "Out", "New")
        Using frm As Exp_Paychoice = OpenForm()
            frm.txtCompanyNumber.Text = "77"
            ' A code of 1 is written as " 1", right-aligned in two places; the other codes are the
            ' form's defaults.
            frm.TxtRegular.Text = "1"
            frm.TxtFileLocation.Text = location
            ' A name without an extension gets .csv.
            frm.txtFileName.Text = "Export"

            Assert.Equal({"Successful Export: The export was created successfully!"}, Messages(AddressOf frm.BtnExport.PerformClick))
            Assert.Equal({Line("0012", "06", "0000008.00", "Lee, Ann"), Line("0012", "02", "0000001.50", "Lee, Ann"),
                          Line("0012", " 1", "0000040.50", "Lee, Ann"), Line("0345", "07", "0000004.00", "Ortiz, Ben"),
                          Line("0345", "03", "0000000.25", "Ortiz, Ben"), Line("0345", "04", "0000000.10", "Ortiz, Ben"),
                          Line("0345", "08", "0000002.00", "Ortiz, Ben"), Line("0345", "09", "0000001.00", "Ortiz, Ben"),
                          Line("0345", "10", "0000000.50", "Ortiz, Ben"), Line("0345", " 1", "0000080.00", "Ortiz, Ben")},
                         File.ReadAllLines(Path.Combine(location, "Export.csv")))

            ' A three-letter extension is kept.
            frm.txtFileName.Text = "Hours.txt"
            Messages(AddressOf frm.BtnExport.PerformClick)
            Assert.True(File.Exists(Path.Combine(location, "Hours.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub Export_StopsWithoutAFileName_OrAtAnActiveEmployeeWithoutAValidID()
        Using frm As Exp_Paychoice = OpenForm()
            ' A name of only spaces counts as none, and nothing is written to the default
            ' location.
            frm.txtFileName.Text = " "
            Assert.Equal({"Export Error: You must enter a name for the file to continue."}, Messages(AddressOf frm.BtnExport.PerformClick))
            Assert.Empty(Directory.GetFiles(frm.TxtFileLocation.Text))

            ' An active employee with a five-digit ID stops the export even though that employee
            ' is not hourly.
            AddRows(period, "tblProfile", {5, 1, "12345", "Zed, Al", "Al Zed", 1, 0})
            frm.txtFileName.Text = "Export.txt"
            Dim shown As List(Of String) = Messages(AddressOf frm.BtnExport.PerformClick)
            Assert.Equal(2, shown.Count)
            Assert.Contains("Employee 'Al Zed' does not have a valid Alternative ID number", shown(0))
            Assert.EndsWith("Export was not successful!", shown(1))
            ' The stopped export's file is closed: nobody else has it open.
            File.Open(Path.Combine(frm.TxtFileLocation.Text, "Export.txt"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        End Using
    End Sub

    <Fact>
    Public Sub CreateFileName_IsTheLocationAndThePeriodsEndDate()
        Using frm As Exp_Paychoice = OpenForm()
            ' The period's end date, 2026-12-14, becomes 121426 (month, day, two-digit year),
            ' appended to the location as given, with .csv.
            Assert.Equal("Export/121426.csv", frm.tpCreateFileName(period, "Export/"))
        End Using
    End Sub

    <Fact>
    Public Sub Browse_SetsTheChosenFolder_AndKeepsTheFolderWhenCancelled()
        Using frm As Exp_Paychoice = OpenForm()
            Dim before As String = frm.TxtFileLocation.Text
            ' Closing the folder dialog is a cancel and must leave the location unchanged.
            WhileModal(AddressOf frm.BtnBrowse.PerformClick, Sub(dialog) dialog.Close())
            Assert.Equal(before, frm.TxtFileLocation.Text)

            WhileModal(AddressOf frm.BtnBrowse.PerformClick,
                       Sub(dialog)
                           ' The path is set while the dialog is open, then its accept button
                           ' confirms it.
                           frm.FolderBrowser.SelectedPath = period
                           dialog.AcceptButton.PerformClick()
                       End Sub)
            Assert.Equal(period, frm.TxtFileLocation.Text)
        End Using
    End Sub
End Class
