' Declares module-private OLE DB connection, adapter, dataset and SQL text, plus a tpTransRec
' structure whose fields are all strings.
Imports System.Data.OleDb

Module tpPaychoiceMod
    Dim tpSql As String
    Dim tpConnection As New OleDbConnection
    Dim tpDataSet As New DataSet
    Dim tpDataAdaptor As New OleDbDataAdapter

    Structure tpTransRec
        Dim BCL_CODE As String
        Dim EMP_NUM As String
        Dim EMP_DIV As String
        Dim EHD_CODE As String
        Dim EHD_TYPE As String
        ''' <summary>
        ''' AMOUNT and RATE are declared as String, so they hold text rather than numbers.
        ''' </summary>
        Dim AMOUNT As String
        Dim PLUS_MINUS As String
        Dim RATE As String
        Dim LABOR_NUM As String
        Dim CLOCK_NUM As String
        Dim EMP_NAME As String
    End Structure
End Module
