Module tpCommonMod
    ''' <summary>
    ''' Root is the data folder: one folder per company, named as the company, holding one folder
    ''' per extracted pay period, each with that period's own tpData.mdb. Database is the main
    ''' tpData.mdb in Root.
    ''' </summary>
    Structure tpDataPathRec
        Dim Root As String
        Dim Database As String
    End Structure

    Public tpDataPath As tpDataPathRec

    ''' <summary>
    ''' Fills tpDataPath from the data folder that tpCentral records, the one line of
    ''' ZalvaRex\DataPath.txt in the user's application-data folder. False when none is recorded or
    ''' the folder is not there.
    ''' </summary>
    Public Function TPGetDataPath() As Boolean
        Dim tpRecord As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ZalvaRex", "DataPath.txt")

        If System.IO.File.Exists(tpRecord) Then
            tpDataPath.Root = tpReadFile(tpRecord).Trim
            tpDataPath.Database = System.IO.Path.Combine(tpDataPath.Root, "tpData.mdb")
            Return System.IO.Directory.Exists(tpDataPath.Root)
        End If
        Return False
    End Function

    ''' <summary>
    ''' The same connection string with its Data Source set to DatabaseFile.
    ''' </summary>
    Public Function TPChangeDatabaseDataSource(ByVal ConnectionString As String, ByVal DatabaseFile As String) As String
        Dim csb As New System.Data.Common.DbConnectionStringBuilder
        csb.ConnectionString = ConnectionString
        csb("Data Source") = DatabaseFile
        Return csb.ConnectionString
    End Function

    Public Function tpReadFile(ByVal FileName As String) As String
        Return System.IO.File.ReadAllText(FileName)
    End Function

    ''' <summary>
    ''' Sets FN to the folder of the pay period that tpCentral extracted last (Root\company\period),
    ''' the one line of ExportFile.tmp in the data folder. FN stays as it is when there is none.
    ''' </summary>
    Public Sub tpGetExportFileTmp(ByRef FN As String)
        Dim tpRecord As String = System.IO.Path.Combine(tpDataPath.Root, "ExportFile.tmp")

        If System.IO.File.Exists(tpRecord) Then
            FN = tpReadFile(tpRecord).Trim
        End If
    End Sub
End Module
