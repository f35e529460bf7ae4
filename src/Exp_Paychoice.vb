''' <summary>
''' A form that exports hour totals for one company and pay period to a fixed-width text file, and
''' keeps its export settings in a definition file between runs. On load it points the shared
''' connection string at the main database, fills the company list, builds the pay period list from
''' subfolders under the data root, and restores the saved settings. On export, tpGetPeriodDates
''' repoints My.Settings.TPDataConnectionString at the chosen period's database, and NavigateRecords
''' then reads profiles and totals through that same string. So the period lookup must run before
''' the export. The field tpPayPeriodFileName always holds the root\company\period path and is
''' rebuilt whenever either combo box changes. Closing the form saves the settings through
''' SetDefinitions before ending the program.
''' </summary>
Public Class Exp_Paychoice
    Dim tpConnection As New System.Data.OleDb.OleDbConnection
    Dim tpDataSet As New DataSet
    Dim tpDataAdaptor As New System.Data.OleDb.OleDbDataAdapter
    Dim tpSql As String
    Dim tpPayPeriodFileName As String
    Dim DefinitionFileName As String
    Dim tpDefinitionFileName As String
    ''' <summary>
    ''' Filled by tpGetPeriodDates and tpCreateFileName, which pass it ByRef as the period start;
    ''' tpEndPP receives the period end the same way.
    ''' </summary>
    Dim tpBeginPP As Date
    Dim tpEndPP As Date

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        ' Settings are written first because End stops the program at once, and no form closing
        ' code runs afterwards.
        SetDefinitions()

        End
    End Sub

    Private Sub BtnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowse.Click
        FolderBrowser.SelectedPath = TxtFileLocation.Text
        ' The dialog result is ignored. If the user cancels, SelectedPath keeps the value preset
        ' from the text box, so the text box ends up unchanged.
        FolderBrowser.ShowDialog()
        TxtFileLocation.Text = FolderBrowser.SelectedPath
    End Sub
    Private Sub BtnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExport.Click
        ' Builds root\company\period from the combo box texts. This is the folder whose tpData.mdb
        ' holds the extracted data for the period.
        tpPayPeriodFileName = System.IO.Path.Combine(tpCommonMod.tpDataPath.Root, cboxCompany.Text)
        tpPayPeriodFileName = System.IO.Path.Combine(tpPayPeriodFileName, cboxPayPeriods.Text)
        ' If the period database cannot be read, nothing is exported and no message is shown.
        If tpGetPeriodDates(tpPayPeriodFileName, tpBeginPP, tpEndPP) Then
            NavigateRecords()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the period row was read. Any exception is swallowed and gives False,
    ''' for example a missing database file or an empty tblSystem where Rows(0) throws. As a side
    ''' effect, the saved connection string now points at the period database, and later fills
    ''' through it read that file.
    ''' </summary>
    Public Function tpGetPeriodDates(ByVal PPPath As String, ByRef TBegin As Date, ByRef TEnd As Date) As Boolean
        Dim bSuccess As Boolean = False

        Try
            ' Persisting the string matters because NavigateRecords and the table adapters read
            ' My.Settings.TPDataConnectionString, not a local copy.
            My.Settings.TPDataConnectionString = TPChangeDatabaseDataSource(My.Settings.TPDataConnectionString, PPPath & "\tpData.mdb")
            My.Settings.Save()

            Me.taExtSystem.Connection.ConnectionString = My.Settings.TPDataConnectionString
            Me.taExtSystem.Fill(DsExtractData.tblSystem)
            With Me.DsExtractData.tblSystem
                ' Only the first row of tblSystem is used. If the read fails after TBegin is set,
                ' TEnd keeps its old value.
                TBegin = .Rows(0)("StartDatePeriod")
                TEnd = .Rows(0)("EndDatePeriod")
                bSuccess = True
            End With

        Catch
        End Try

        Return bSuccess

    End Function
    ''' <summary>
    ''' Writes one fixed-width line per nonzero total for each active hourly employee of the
    ''' selected company. The layout is: company code (left-padded to 4), employee number
    ''' (zero-padded to 4), 2 blank spaces, 2-character code from the matching text box, "H",
    ''' 10-character amount, "+", then 8, 12 and 6 blank spaces, and the name right-padded to 30.
    ''' PadLeft and PadRight only lengthen, so longer values widen the line.
    ''' </summary>
    Private Sub NavigateRecords()
        Dim tmpName As String
        Dim pth As String
        Dim drEarnCodes As DataRow
        Dim curProfileEarnings As DataTable
        Dim transRec As tpPaychoiceMod.tpTransRec

        Me.taExtProfile.Connection.ConnectionString = My.Settings.TPDataConnectionString
        Dim dtProfile As DataTable = Me.DsExtractData.tblProfile
        Dim newPtrProfile As Double
        ' The company's key comes from SelectedValue, not the displayed text. The text is used
        ' only for folder paths.
        Dim PtrCompany As Double = cboxCompany.SelectedValue

        ' get Employee Masters for selected company
        Me.taExtProfile.FillByPtrCompany(DsExtractData.tblProfile, PtrCompany)

        ' connections
        Me.taTotals.Connection.ConnectionString = My.Settings.TPDataConnectionString
        ' Both adapters must point at the period database that tpGetPeriodDates just set, or the
        ' totals would come from another file.
        Me.taTrans.Connection.ConnectionString = My.Settings.TPDataConnectionString

        If Not System.IO.Directory.Exists(TxtFileLocation.Text) Then
            System.IO.Directory.CreateDirectory(TxtFileLocation.Text)
        End If
        If txtFileName.Text.Trim <> "" Then
            pth = txtFileName.Text.Trim
            ' Treats the name as already having an extension when its fourth-to-last character is
            ' a dot. "pay.txt" is kept as is, "payroll" becomes "payroll.csv", and "data.xlsx"
            ' becomes "data.xlsx.csv".
            If pth.Length >= 4 AndAlso pth.Substring(pth.Length - 4, 4).Substring(0, 1) = "." Then
                pth = TxtFileLocation.Text & "\" & pth
            Else
                pth = TxtFileLocation.Text & "\" & pth & ".csv"
            End If
            ' CreateText replaces any file already at this path. Using closes it however the loop ends.
            Using sw As System.IO.StreamWriter = System.IO.File.CreateText(pth)
                Dim ix As Integer
                For ix = 0 To dtProfile.Rows.Count - 1
                    ' The profile key is read before the Active test and used later to fetch that
                    ' employee's totals.
                    newPtrProfile = dtProfile.Rows(ix).Item("idxProfile")

                    ' Inactive profiles are skipped silently and produce no line and no error.
                    If dtProfile.Rows(ix).Item("Active") Then

                        ' determine the employee number for this employee master record
                        transRec.BCL_CODE = txtCompanyNumber.Text.PadLeft(4, " ")

                        If Not IsDBNull(dtProfile.Rows(ix).Item("AltID")) Then
                            ' AltID is the employee number written to the file. A null AltID
                            ' becomes an empty string before padding.
                            transRec.EMP_NUM = dtProfile.Rows(ix).Item("AltID")
                        Else
                            transRec.EMP_NUM = ""
                        End If

                        ' Zero padding means a blank AltID becomes "0000" and passes the length
                        ' test below. "12" becomes "0012".
                        transRec.EMP_NUM = transRec.EMP_NUM.PadLeft(4, "0")

                        transRec.EMP_DIV = Space(2)
                        transRec.EHD_TYPE = "H"
                        transRec.PLUS_MINUS = "+"
                        transRec.RATE = Space(8)
                        transRec.LABOR_NUM = Space(12)
                        transRec.CLOCK_NUM = Space(6)

                        ' Only an ID longer than four characters, or one with trailing spaces such
                        ' as "12  " that trims short, fails here. A failure stops the whole
                        ' export.
                        If transRec.EMP_NUM.Trim.Length = 4 Then


                            ' get employee earn totals
                            Me.taTotals.FillByPtrProfile(DsExtractData.tblTotals, newPtrProfile)
                            ' This is the same tblTotals table, refilled for each employee, so it
                            ' holds only the current profile's totals.
                            curProfileEarnings = Me.DsExtractData.tblTotals

                            transRec.EMP_NAME = dtProfile.Rows(ix).Item("NameDisplay")
                            transRec.EMP_NAME = transRec.EMP_NAME.PadRight(30, " ")

                            ' Employees with no totals row get no lines. When several rows exist,
                            ' only the first is used.
                            If curProfileEarnings.Rows.Count > 0 Then
                                With curProfileEarnings
                                    drEarnCodes = .Rows(0)

                                    ' Salaried employees pass the checks above but have no lines
                                    ' written.
                                    If dtProfile.Rows(ix).Item("Hourly") Then
                                        ' Each total is divided by 60 and formatted to seven
                                        ' integer digits and two decimals. A total of 450 gives
                                        ' 7.5, which is written as "0000007.50".
                                        transRec.AMOUNT = Format(drEarnCodes.Item("VacTotal") / 60, "0000000.00")
                                        transRec.EHD_CODE = TxtVac.Text.PadLeft(2, " ")
                                        ' The formatted text is parsed back, so zero or negative
                                        ' totals, which include values that round to 0.00, produce
                                        ' no line.
                                        If CType(transRec.AMOUNT, Double) > 0 Then
                                            sw.WriteLine(transRec.BCL_CODE & transRec.EMP_NUM & transRec.EMP_DIV & transRec.EHD_CODE & transRec.EHD_TYPE & transRec.AMOUNT & transRec.PLUS_MINUS & transRec.RATE & transRec.LABOR_NUM & transRec.CLOCK_NUM & transRec.EMP_NAME)
                                        End If

                                        transRec.AMOUNT = Format(drEarnCodes.Item("HolTotal") / 60, "0000000.00")
                                        transRec.EHD_CODE = TxtHoliday.Text.PadLeft(2, " ")
                                        If CType(transRec.AMOUNT, Double) > 0 Then
                                            sw.WriteLine(transRec.BCL_CODE & transRec.EMP_NUM & transRec.EMP_DIV & transRec.EHD_CODE & transRec.EHD_TYPE & transRec.AMOUNT & transRec.PLUS_MINUS & transRec.RATE & transRec.LABOR_NUM & transRec.CLOCK_NUM & transRec.EMP_NAME)
                                        End If

                                        transRec.AMOUNT = Format(drEarnCodes.Item("SickTotal") / 60, "0000000.00")
                                        transRec.EHD_CODE = TxtSick.Text.PadLeft(2, " ")
                                        If CType(transRec.AMOUNT, Double) > 0 Then
                                            sw.WriteLine(transRec.BCL_CODE & transRec.EMP_NUM & transRec.EMP_DIV & transRec.EHD_CODE & transRec.EHD_TYPE & transRec.AMOUNT & transRec.PLUS_MINUS & transRec.RATE & transRec.LABOR_NUM & transRec.CLOCK_NUM & transRec.EMP_NAME)
                                        End If

                                        transRec.AMOUNT = Format(drEarnCodes.Item("OT1") / 60, "0000000.00")
                                        transRec.EHD_CODE = TxtOT1.Text.PadLeft(2, " ")
                                        If CType(transRec.AMOUNT, Double) > 0 Then
                                            sw.WriteLine(transRec.BCL_CODE & transRec.EMP_NUM & transRec.EMP_DIV & transRec.EHD_CODE & transRec.EHD_TYPE & transRec.AMOUNT & transRec.PLUS_MINUS & transRec.RATE & transRec.LABOR_NUM & transRec.CLOCK_NUM & transRec.EMP_NAME)
                                        End If

                                        transRec.AMOUNT = Format(drEarnCodes.Item("OT2") / 60, "0000000.00")
                                        transRec.EHD_CODE = TxtOT2.Text.PadLeft(2, " ")
                                        If CType(transRec.AMOUNT, Double) > 0 Then
                                            sw.WriteLine(transRec.BCL_CODE & transRec.EMP_NUM & transRec.EMP_DIV & transRec.EHD_CODE & transRec.EHD_TYPE & transRec.AMOUNT & transRec.PLUS_MINUS & transRec.RATE & transRec.LABOR_NUM & transRec.CLOCK_NUM & transRec.EMP_NAME)
                                        End If

                                        transRec.AMOUNT = Format(drEarnCodes.Item("OT3") / 60, "0000000.00")
                                        transRec.EHD_CODE = txtOT3.Text.PadLeft(2, " ")
                                        If CType(transRec.AMOUNT, Double) > 0 Then
                                            sw.WriteLine(transRec.BCL_CODE & transRec.EMP_NUM & transRec.EMP_DIV & transRec.EHD_CODE & transRec.EHD_TYPE & transRec.AMOUNT & transRec.PLUS_MINUS & transRec.RATE & transRec.LABOR_NUM & transRec.CLOCK_NUM & transRec.EMP_NAME)
                                        End If

                                        transRec.AMOUNT = Format(drEarnCodes.Item("PTOTotal") / 60, "0000000.00")
                                        transRec.EHD_CODE = txtPTO.Text.PadLeft(2, " ")
                                        If CType(transRec.AMOUNT, Double) > 0 Then
                                            sw.WriteLine(transRec.BCL_CODE & transRec.EMP_NUM & transRec.EMP_DIV & transRec.EHD_CODE & transRec.EHD_TYPE & transRec.AMOUNT & transRec.PLUS_MINUS & transRec.RATE & transRec.LABOR_NUM & transRec.CLOCK_NUM & transRec.EMP_NAME)
                                        End If

                                        transRec.AMOUNT = Format(drEarnCodes.Item("JuryTotal") / 60, "0000000.00")
                                        transRec.EHD_CODE = txtJury.Text.PadLeft(2, " ")
                                        If CType(transRec.AMOUNT, Double) > 0 Then
                                            sw.WriteLine(transRec.BCL_CODE & transRec.EMP_NUM & transRec.EMP_DIV & transRec.EHD_CODE & transRec.EHD_TYPE & transRec.AMOUNT & transRec.PLUS_MINUS & transRec.RATE & transRec.LABOR_NUM & transRec.CLOCK_NUM & transRec.EMP_NAME)
                                        End If

                                        transRec.AMOUNT = Format(drEarnCodes.Item("BereavementTotal") / 60, "0000000.00")
                                        transRec.EHD_CODE = txtBereavement.Text.PadLeft(2, " ")
                                        If CType(transRec.AMOUNT, Double) > 0 Then
                                            sw.WriteLine(transRec.BCL_CODE & transRec.EMP_NUM & transRec.EMP_DIV & transRec.EHD_CODE & transRec.EHD_TYPE & transRec.AMOUNT & transRec.PLUS_MINUS & transRec.RATE & transRec.LABOR_NUM & transRec.CLOCK_NUM & transRec.EMP_NAME)
                                        End If

                                        ' Regular hours are written last, after all the other
                                        ' codes for the employee.
                                        transRec.AMOUNT = Format(drEarnCodes.Item("RegularTotal") / 60, "0000000.00")
                                        transRec.EHD_CODE = TxtRegular.Text.PadLeft(2, " ")
                                        If CType(transRec.AMOUNT, Double) > 0 Then
                                            sw.WriteLine(transRec.BCL_CODE & transRec.EMP_NUM & transRec.EMP_DIV & transRec.EHD_CODE & transRec.EHD_TYPE & transRec.AMOUNT & transRec.PLUS_MINUS & transRec.RATE & transRec.LABOR_NUM & transRec.CLOCK_NUM & transRec.EMP_NAME)
                                        End If

                                    End If
                                End With

                            End If
                        Else
                            ' NameLong is used for the message, while NameDisplay is used in the
                            ' file.
                            tmpName = dtProfile.Rows(ix).Item("NameLong")
                            Dim tpMsg As String = "Employee '" + tmpName + "' does not have a valid Alternative ID number" + vbLf + vbTab + "check the employee profile in ZalvaRex Central"

                            MsgBox(tpMsg, MsgBoxStyle.OkOnly, "Paychoice Export")
                            MsgBox("Export was not successful!", MsgBoxStyle.Critical)
                            ' Leaving here still closes the file through Using. Lines already
                            ' written for earlier employees stay in the file.
                            Exit Sub
                        End If

                    End If

                Next
            End Using
            MsgBox("The export was created successfully!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Successful Export")
        Else
            MsgBox("You must enter a name for the file to continue.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Export Error")
        End If
    End Sub

    ''' <summary>
    ''' Loads the export settings written by SetDefinitions into the text boxes. Record 0 is a
    ''' version line, record 1 is a separator, and records 2 to 14 are the fields, in the same order
    ''' SetDefinitions writes them.
    ''' </summary>
    Public Sub GetDefinitions()
        Dim dirName As String
        Dim InRecord As String
        Dim TmpRecord() As String

        ' The folder is created even when no file exists yet, so a later SetDefinitions can create
        ' the file there.
        dirName = System.IO.Directory.GetParent(tpDefinitionFileName).FullName
        If Not System.IO.Directory.Exists(dirName) Then
            System.IO.Directory.CreateDirectory(dirName)
        End If
        If System.IO.File.Exists(tpDefinitionFileName) Then
            Try
                InRecord = tpReadFile(tpDefinitionFileName)
                ' Splitting on CR alone leaves the LF at the start of each following record, which
                ' the Trim calls remove.
                TmpRecord = InRecord.Split(Microsoft.VisualBasic.vbCr)
                ' If the file has fewer records, the index error is swallowed. Fields before the
                ' missing record take the new values and the rest stay as they were.
                Me.TxtFileLocation.Text = TmpRecord(2).Trim
                Me.txtFileName.Text = TmpRecord(3).Trim
                Me.txtCompanyNumber.Text = TmpRecord(4).Trim
                Me.TxtRegular.Text = TmpRecord(5).Trim
                Me.TxtOT1.Text = TmpRecord(6).Trim
                Me.TxtOT2.Text = TmpRecord(7).Trim
                Me.txtOT3.Text = TmpRecord(8).Trim
                Me.TxtVac.Text = TmpRecord(9).Trim
                Me.TxtHoliday.Text = TmpRecord(10).Trim
                Me.TxtSick.Text = TmpRecord(11).Trim
                Me.txtPTO.Text = TmpRecord(12).Trim
                Me.txtJury.Text = TmpRecord(13).Trim
                Me.txtBereavement.Text = TmpRecord(14).Trim
            Catch
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Overwrites the whole definition file. Any failure is ignored, so settings may simply not be
    ''' saved.
    ''' </summary>
    Public Sub SetDefinitions()
        Try
            Dim sw As System.IO.StreamWriter = System.IO.File.CreateText(tpDefinitionFileName)
            ' Each line ends with CR LF on every system, as GetDefinitions splits on CR.
            sw.NewLine = vbCrLf
            ' This header and the separator fill records 0 and 1, which GetDefinitions skips.
            ' Adding a line here shifts every index there.
            sw.WriteLine("V4.00")
            sw.WriteLine("*******************************")
            sw.WriteLine(Me.TxtFileLocation.Text)             ' record 2
            sw.WriteLine(Me.txtFileName.Text)                 ' record 3
            sw.WriteLine(Me.txtCompanyNumber.Text)
            sw.WriteLine(Me.TxtRegular.Text)
            sw.WriteLine(Me.TxtOT1.Text)
            sw.WriteLine(Me.TxtOT2.Text)
            sw.WriteLine(Me.txtOT3.Text)
            sw.WriteLine(Me.TxtVac.Text)
            sw.WriteLine(Me.TxtHoliday.Text)                 ' record 10
            sw.WriteLine(Me.TxtSick.Text)
            sw.WriteLine(Me.txtPTO.Text)
            sw.WriteLine(Me.txtJury.Text)
            sw.WriteLine(Me.txtBereavement.Text)
            sw.Close()
        Catch
        End Try
    End Sub

    Function ToBoolean(ByVal S As String) As Boolean
        ' The comparison is case-sensitive, so only the exact text "True" gives True.
        If S = "True" Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function tpCreateFileName(ByVal FN As String, ByVal Loc As String) As String
        ' The result of the period lookup is ignored. If it fails, the previous tpEndPP is used.
        tpGetPeriodDates(FN, tpBeginPP, tpEndPP)
        ' Loc is joined without a separator, so it must end with one. The name is the period end
        ' as two-digit month, day and year plus ".csv".
        Return Loc & Format(tpEndPP, "MMddyy") & ".csv"
    End Function

    Function GetProgramTitle() As String
        Dim AssemblyInfo As Reflection.Assembly
        Dim AssemblyName As Reflection.AssemblyName
        Dim ProgramName As String = ""

        AssemblyInfo = Reflection.Assembly.GetExecutingAssembly
        AssemblyName = AssemblyInfo.GetName
        ' Drops the first four characters of the assembly name. A name shorter than four
        ' characters would throw here.
        ProgramName = AssemblyName.Name.Substring(4) + " Export    "
        ProgramName += "Version: " & AssemblyName.Version.Major & "." & AssemblyName.Version.Minor & "." & AssemblyName.Version.Build

        Return ProgramName

    End Function

    ''' <summary>
    ''' Fills the pay period list with the subfolder names under root\company, in the reverse of the
    ''' order GetDirectories returns, and selects the first one. FN, when not empty, is a
    ''' root\company\period path whose last two segments preselect the company and period.
    ''' </summary>
    Public Sub UpdatePayPeriodList(ByVal FN As String)
        Dim ix As Integer
        Dim tpCompanyPayPeriodsFileName As String
        Dim dirName() As String

        tpCompanyPayPeriodsFileName = System.IO.Path.Combine(tpCommonMod.tpDataPath.Root, cboxCompany.Text)
        If System.IO.Directory.Exists(tpCompanyPayPeriodsFileName) Then
            ' An empty result array has an upper bound of -1, which sends control to the
            ' placeholder branch.
            dirName = System.IO.Directory.GetDirectories(tpCompanyPayPeriodsFileName)
            Array.Reverse(dirName)
            If dirName.GetUpperBound(0) >= 0 Then
                Me.cboxPayPeriods.Items.Clear()

                For ix = 0 To dirName.GetUpperBound(0)
                    Me.cboxPayPeriods.Items.Add(System.IO.Path.GetFileName(dirName(ix)))
                Next

                ' Setting the index fires cboxPayPeriods_SelectedIndexChanged, which rebuilds
                ' tpPayPeriodFileName.
                cboxPayPeriods.SelectedIndex = 0
            Else
                Me.cboxPayPeriods.Items.Clear()
                ' The placeholder is selectable text, so exporting with it builds a path to a
                ' folder that does not exist, and tpGetPeriodDates returns False.
                Me.cboxPayPeriods.Items.Add("No Extracted Pay Period")
                Me.cboxPayPeriods.SelectedIndex = 0
            End If
        Else
            Me.cboxPayPeriods.Items.Clear()
            Me.cboxPayPeriods.Items.Add("No Extracted Pay Period")
            Me.cboxPayPeriods.SelectedIndex = 0

        End If

        If FN <> "" Then
            Dim pPeriod As String = System.IO.Path.GetFileName(FN)
            ' GetDirectoryName followed by GetFileName takes the parent folder's name. In
            ' root\Acme\P1, the company is Acme and the period is P1.
            Dim pCompany As String = System.IO.Path.GetDirectoryName(FN)
            pCompany = System.IO.Path.GetFileName(pCompany)

            cboxCompany.Text = pCompany
            cboxPayPeriods.Text = pPeriod
            cboxCompany.SelectedText = pCompany
            cboxPayPeriods.SelectedText = pPeriod
        End If
    End Sub

    Private Sub cboxCompany_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxCompany.SelectedIndexChanged
        ' The period list must be rebuilt before the path is combined, so the path uses a period
        ' belonging to the new company.
        UpdatePayPeriodList("")

        tpPayPeriodFileName = System.IO.Path.Combine(tpCommonMod.tpDataPath.Root, cboxCompany.Text)
        tpPayPeriodFileName = System.IO.Path.Combine(tpPayPeriodFileName, cboxPayPeriods.Text)
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub btnUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdates.Click
        tpCheckForUpdates()
    End Sub
    ''' <summary>
    ''' Either brings an already running updater to the front or starts it with /checknow. No value
    ''' is ever assigned, so the function returns False.
    ''' </summary>
    Public Function tpCheckForUpdates() As Boolean
        Dim ix As Integer

        Dim myProcess As New System.Diagnostics.ProcessStartInfo

        Dim AppPath As String
        AppPath = Application.StartupPath

        myProcess.FileName = AppPath & "\Payroll Export Updaters\Exp_Paychoice_Updater.exe"
        myProcess.Arguments = "/checknow"

        ' The running check uses the process name without ".exe". The loop then finds the first
        ' process with that name to activate.
        If System.Diagnostics.Process.GetProcessesByName("Exp_Paychoice_Updater").Length > 0 Then
            ' must find process and activate to foreground

            Dim iAppId As Integer
            Dim objProcesses As Diagnostics.Process() = System.Diagnostics.Process.GetProcesses
            For ix = 0 To objProcesses.GetUpperBound(0)
                If objProcesses(ix).ProcessName = "Exp_Paychoice_Updater" Then
                    iAppId = objProcesses(ix).Id
                    Exit For
                End If
            Next
            ' If the updater exits between the check and the loop, iAppId stays 0 when passed to
            ' AppActivate.
            AppActivate(iAppId)
        Else
            Try
                System.Diagnostics.Process.Start(myProcess)
            Catch ex As Exception
                MsgBox(ex.Message)
                ' The system error is shown first, then the general hint.
                MsgBox("Failed to launch Paychoice Updater." & vbCrLf & vbCrLf & "Check to make sure that Paychoice Updater is installed on this computer.", MsgBoxStyle.Exclamation)

            End Try
        End If

    End Function

    Private Sub cboxPayPeriods_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxPayPeriods.SelectedIndexChanged
        tpPayPeriodFileName = System.IO.Path.Combine(tpCommonMod.tpDataPath.Root, cboxCompany.Text)
        tpPayPeriodFileName = System.IO.Path.Combine(tpPayPeriodFileName, cboxPayPeriods.Text)
    End Sub

    Private Sub btnUserGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserGuide.Click
        Dim AppPath As String
        AppPath = Application.StartupPath
        ' The guide opens through the shell's file association for PDF files, from the program's
        ' folder.
        System.Diagnostics.Process.Start(AppPath & "\PaychoiceExport.pdf")
    End Sub

    Private Sub Exp_Paychoice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = GetProgramTitle()

        ' Without a configured data path, the form cannot find databases or folders, so the
        ' program ends.
        If tpCommonMod.TPGetDataPath Then
            ' This sets the default export folder. GetDefinitions, called later, replaces it with
            ' the saved location if one exists.
            Me.TxtFileLocation.Text = System.IO.Path.Combine(tpDataPath.Root, "Export")

            ' Points the shared connection string at the main database. The company list comes
            ' from there, while period data comes from per-period files.
            My.Settings.TPDataConnectionString = TPChangeDatabaseDataSource(My.Settings.TPDataConnectionString, tpDataPath.Database)
            My.Settings.Save()

            Me.taCompany.Connection.ConnectionString = My.Settings.TPDataConnectionString
            Me.taTotals.Connection.ConnectionString = My.Settings.TPDataConnectionString
            Me.taExtProfile.Connection.ConnectionString = My.Settings.TPDataConnectionString
            Me.taExtSystem.Connection.ConnectionString = My.Settings.TPDataConnectionString
            Me.taCompany.Fill(DsTPData.tblCompany)

            tpPayPeriodFileName = ""
            ' The value held after this call picks the company and period to preselect. An empty
            ' value leaves the default selection.
            tpGetExportFileTmp(tpPayPeriodFileName)
            UpdatePayPeriodList(tpPayPeriodFileName)

            ' Load the definition pointers
            tpPayPeriodFileName = System.IO.Path.Combine(tpCommonMod.tpDataPath.Root, cboxCompany.Text)
            tpPayPeriodFileName = System.IO.Path.Combine(tpPayPeriodFileName, cboxPayPeriods.Text)

            tpDefinitionFileName = System.IO.Path.Combine(tpCommonMod.tpDataPath.Root, "ExportDef\TP_Paychoice.def")
            ' This must run after tpDefinitionFileName is set, because GetDefinitions reads that
            ' field directly.
            GetDefinitions()

            ' This is set last so the folder browser starts at whichever location won, the default
            ' or the saved one.
            FolderBrowser.SelectedPath = TxtFileLocation.Text

        Else
            MsgBox("The data path has not been established." & vbCrLf & vbCrLf & "Run 'tpCentral' and configure you software before attempting to export time data.", MsgBoxStyle.Information)
            End
        End If
    End Sub
End Class
