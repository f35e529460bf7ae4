''' <summary>
''' What the designer's table adapters share: a connection made from the TPDataConnectionString
''' setting, ClearBeforeFill, and a fill through a select command with ? parameters.
''' </summary>
<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class tpTableAdapter
    Inherits Global.System.ComponentModel.Component

    Private _adapter As New Global.System.Data.OleDb.OleDbDataAdapter
    Private _connection As Global.System.Data.OleDb.OleDbConnection

    Public Property ClearBeforeFill As Boolean = True

    Friend ReadOnly Property Connection() As Global.System.Data.OleDb.OleDbConnection
        Get
            If (Me._connection Is Nothing) Then
                Me._connection = New Global.System.Data.OleDb.OleDbConnection(My.MySettings.Default.TPDataConnectionString)
            End If
            Return Me._connection
        End Get
    End Property

    Protected Function FillBy(ByVal dataTable As Global.System.Data.DataTable, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Me._adapter.SelectCommand = New Global.System.Data.OleDb.OleDbCommand(sql, Me.Connection)
        For Each value As Object In values
            Me._adapter.SelectCommand.Parameters.AddWithValue("?", value)
        Next
        If (Me.ClearBeforeFill = True) Then
            dataTable.Clear()
        End If
        Return Me._adapter.Fill(dataTable)
    End Function
End Class

<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Partial Public Class dsTPData
    Inherits Global.System.Data.DataSet

    Private tabletblCompany As New tblCompanyDataTable

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "dsTPData"
        MyBase.Tables.Add(Me.tabletblCompany)
    End Sub

    Public ReadOnly Property tblCompany() As tblCompanyDataTable
        Get
            Return Me.tabletblCompany
        End Get
    End Property

    Partial Public Class tblCompanyDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("tblCompany")
            Me.Columns.Add("idxCompany", GetType(Integer))
            Me.Columns.Add("NameCompany", GetType(String))
        End Sub
    End Class
End Class

Namespace dsTPDataTableAdapters
    Partial Public Class tblCompanyTableAdapter
        Inherits tpTableAdapter

        Public Overridable Function Fill(ByVal dataTable As dsTPData.tblCompanyDataTable) As Integer
            Return Me.FillBy(dataTable, "SELECT idxCompany, NameCompany FROM tblCompany")
        End Function
    End Class
End Namespace
