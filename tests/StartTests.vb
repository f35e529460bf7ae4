Imports System.IO
Imports Xunit

Public Class StartTests
    <Fact>
    Public Sub Load_ListsCompaniesAndTheirPayPeriods_AndSelectsTheLastExtraction()
        Dim root As String = MakeDataFolder()
        AddRows(root, "tblCompany", {1, "Acme Tools"}, {2, "Birch Bakery"})
        ' Pay periods are only folders under each company's folder; the list comes from them.
        For Each period As String In {"Acme Tools/2026-11-30", "Acme Tools/2026-12-14", "Birch Bakery/2026-12-14"}
            Directory.CreateDirectory(Path.Combine(root, period))
        Next
        ' The last extraction is Birch Bakery's period; the trailing line feed is trimmed on
        ' reading, so it still selects both the company and the period.
        File.WriteAllText(Path.Combine(root, "ExportFile.tmp"), Path.Combine(root, "Birch Bakery", "2026-12-14") & vbLf)

        Using frm As Exp_Paychoice = OpenForm()
            Assert.Equal({"Acme Tools", "Birch Bakery"}, frm.cboxCompany.Items.Cast(Of Object).Select(Function(c) frm.cboxCompany.GetItemText(c)))
            Assert.Equal("Birch Bakery", frm.cboxCompany.Text)
            Assert.Equal({"2026-12-14"}, frm.cboxPayPeriods.Items.Cast(Of String))
            Assert.Equal("2026-12-14", frm.cboxPayPeriods.Text)

            frm.cboxCompany.SelectedIndex = 0
            ' Choosing another company reloads its periods; their order is not fixed here, so they
            ' are sorted before comparing.
            Assert.Equal({"2026-11-30", "2026-12-14"}, frm.cboxPayPeriods.Items.Cast(Of String).OrderBy(Function(p) p))
        End Using
    End Sub
End Class
