<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Partial Public Class dsExtractData
    Inherits Global.System.Data.DataSet

    Private tabletblSystem As New tblSystemDataTable
    Private tabletblProfile As New tblProfileDataTable
    Private tabletblTotals As New tblTotalsDataTable

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "dsExtractData"
        MyBase.Tables.Add(Me.tabletblSystem)
        MyBase.Tables.Add(Me.tabletblProfile)
        MyBase.Tables.Add(Me.tabletblTotals)
    End Sub

    Public ReadOnly Property tblSystem() As tblSystemDataTable
        Get
            Return Me.tabletblSystem
        End Get
    End Property

    Public ReadOnly Property tblProfile() As tblProfileDataTable
        Get
            Return Me.tabletblProfile
        End Get
    End Property

    Public ReadOnly Property tblTotals() As tblTotalsDataTable
        Get
            Return Me.tabletblTotals
        End Get
    End Property

    Partial Public Class tblSystemDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("tblSystem")
            Me.Columns.Add("StartDatePeriod", GetType(Date))
            Me.Columns.Add("EndDatePeriod", GetType(Date))
        End Sub
    End Class

    Partial Public Class tblProfileDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("tblProfile")
            Me.Columns.Add("idxProfile", GetType(Integer))
            Me.Columns.Add("PtrCompany", GetType(Integer))
            Me.Columns.Add("AltID", GetType(String))
            Me.Columns.Add("NameDisplay", GetType(String))
            Me.Columns.Add("NameLong", GetType(String))
            Me.Columns.Add("Active", GetType(Boolean))
            Me.Columns.Add("Hourly", GetType(Boolean))
        End Sub
    End Class

    ''' <summary>
    ''' One employee's totals for the pay period, in minutes.
    ''' </summary>
    Partial Public Class tblTotalsDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("tblTotals")
            Me.Columns.Add("PtrProfile", GetType(Integer))
            For Each name As String In New String() {"RegularTotal", "OT1", "OT2", "OT3", "VacTotal", "HolTotal", "SickTotal", "PTOTotal", "JuryTotal", "BereavementTotal"}
                Me.Columns.Add(name, GetType(Double))
            Next
        End Sub
    End Class
End Class

Namespace dsExtractDataTableAdapters
    Partial Public Class tblSystemTableAdapter
        Inherits tpTableAdapter

        Public Overridable Function Fill(ByVal dataTable As dsExtractData.tblSystemDataTable) As Integer
            Return Me.FillBy(dataTable, "SELECT StartDatePeriod, EndDatePeriod FROM tblSystem")
        End Function
    End Class

    Partial Public Class tblProfileTableAdapter
        Inherits tpTableAdapter

        Public Overridable Function FillByPtrCompany(ByVal dataTable As dsExtractData.tblProfileDataTable, ByVal PtrCompany As Integer) As Integer
            Return Me.FillBy(dataTable, "SELECT idxProfile, PtrCompany, AltID, NameDisplay, NameLong, Active, Hourly FROM tblProfile WHERE (PtrCompany = ?)", PtrCompany)
        End Function
    End Class

    Partial Public Class tblTotalsTableAdapter
        Inherits tpTableAdapter

        Public Overridable Function FillByPtrProfile(ByVal dataTable As dsExtractData.tblTotalsDataTable, ByVal PtrProfile As Integer) As Integer
            Return Me.FillBy(dataTable, "SELECT PtrProfile, RegularTotal, OT1, OT2, OT3, VacTotal, HolTotal, SickTotal, PTOTotal, JuryTotal, BereavementTotal FROM tblTotals WHERE (PtrProfile = ?)", PtrProfile)
        End Function
    End Class

    Partial Public Class tblTransactionsTableAdapter
        Inherits tpTableAdapter
    End Class

    ''' <summary>
    ''' Only holds the adapters that the form hands it; a slot set to Nothing has no adapter here.
    ''' </summary>
    <Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
    Partial Public Class TableAdapterManager
        Inherits Global.System.ComponentModel.Component

        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
        End Enum

        Public Property UpdateOrder As UpdateOrderOption
        Public Property BackupDataSetBeforeUpdate As Boolean
        Public Property tblCompanyTableAdapter As Global.System.ComponentModel.Component
        Public Property tblDepartmentTableAdapter As Global.System.ComponentModel.Component
        Public Property tblHolidaysTableAdapter As Global.System.ComponentModel.Component
        Public Property tblLocationTableAdapter As Global.System.ComponentModel.Component
        Public Property tblOvertimeTableAdapter As Global.System.ComponentModel.Component
        Public Property tblPayTypeTableAdapter As Global.System.ComponentModel.Component
        Public Property tblShiftTableAdapter As Global.System.ComponentModel.Component
        Public Property tblProfileTableAdapter As tblProfileTableAdapter
        Public Property tblSystemTableAdapter As tblSystemTableAdapter
        Public Property tblTotalsTableAdapter As tblTotalsTableAdapter
        Public Property tblTransactionsTableAdapter As tblTransactionsTableAdapter
    End Class
End Namespace
