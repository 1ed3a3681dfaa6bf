' Builds a payroll unemployment-wage filing from two sources: employees loaded through the
' AFNDotNetAPI/PYDotNetAPI session, and pay allocations read from a SQL payroll database. The two
' button handlers share the hashtable ht, and must run in order. btnGetSSNsfromFE_Click fills ht
' with one cSUTAEmployee per employee ID, holding the SSN and a Y/N flag. btnGetSUTAData_Click
' then adds per-employee year-to-date and current-period pay from SQL. It merges IDs that share an
' SSN, caps pay at a configured limit, and writes a raw intermediate CSV and an SSN-sorted filing
' CSV. Each handler toggles the buttons' Enabled state so the user must alternate between them.
Imports Microsoft.VisualBasic
Imports System.IO
Imports System
Imports System.Threading
Public Class Form1
    ''' <summary>
    ''' Keyed by employee user-defined ID with cSUTAEmployee values. It is rebuilt by the employee
    ''' load, then read and changed in place by the report run, so its entries carry merged and
    ''' zeroed amounts after a report.
    ''' </summary>
    Dim ht As New Hashtable
    ''' <summary>
    ''' Opens SetupForm modally, so this form waits until the setup window is closed.
    ''' </summary>
    Private Sub btnSetup_Click(sender As Object, e As EventArgs) Handles btnSetup.Click
        Dim sform = New SetupForm
        sform.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only changes the caption next to the date picker; the report run reads checkBoxReportQuarter
    ''' itself to decide between month and quarter.
    ''' </summary>
    Private Sub checkBoxReportQuarter_CheckedChanged(sender As Object, e As EventArgs) Handles checkBoxReportQuarter.CheckedChanged
        If (checkBoxReportQuarter.Checked()) Then
            labelPeriodEnd.Text = "Quarter End"
        Else
            labelPeriodEnd.Text = "Month End"
        End If
    End Sub

    ''' <summary>
    ''' Starts an API session with the stored username, password and database number, then
    ''' enumerates every payroll employee into ht. If Init returns False, the handler stops after
    ''' resetting the cursor and leaves ht and both buttons unchanged.
    ''' </summary>
    Private Sub btnGetSSNsfromFE_Click(sender As Object, e As EventArgs) Handles btnGetSSNsfromFE.Click
        Dim Sssn As String
        Dim Semp_code As String
        Dim feapi As New AFNDotNetAPI.FE_API
        Dim pyemp As New PYDotNetAPI.CPYEmployee
        Dim pyemps As New PYDotNetAPI.CPYEmployees

        Dim sutaemp As cSUTAEmployee

        Me.Cursor = Cursors.WaitCursor
        mainFormStatusLabel.Text = ""
        mainFormStatusLabel.Text = "Connecting with FE API."
        If feapi.Init("SERIAL_NUMBER_PLACEHOLDER", My.Settings.FEUsername, My.Settings.FEPassword, My.Settings.DatabaseNo, "", AFNDotNetAPI.AppMode.amStandalone) Then
            mainFormStatusLabel.Text = "API Initialized."
            ' The employee collection is bound to the session just created, so it can only be
            ' enumerated after a successful Init.
            pyemps.Init(feapi.SessionContext)
            ' ht is cleared so each load starts fresh. ht.Add throws on a repeated user-defined
            ' ID, which would end the loop at that employee.
            ht.Clear()
            For Each pyemp In pyemps
                Semp_code = pyemp.Item(PYDotNetAPI.EPYEMPLOYEESFields.PYEMPLOYEES_fld_USERDEFINEDID)
                Sssn = pyemp.Item(PYDotNetAPI.EPYEMPLOYEESFields.PYEMPLOYEES_fld_EMPLOYEESSN)

                Dim s_suta = pyemp.Item(PYDotNetAPI.EPYEMPLOYEESFields.PYEMPLOYEES_fld_SUTA)

                sutaemp = New cSUTAEmployee
                sutaemp.s_emp_id = Semp_code
                ' Dashes are stripped, so "123-45-6789" is stored as "123456789". This form is
                ' what the SSN matching, sorting and output lines below compare and write.
                sutaemp.s_member_ssn = Sssn.Replace("-", "")
                ' Employees default to "Y". Only when the SUTA field text contains "No pay types"
                ' is the flag "N", and "N" employees are left out of merging, the limit, the total
                ' and the detail lines.
                sutaemp.s_SUTA = "Y"
                If (s_suta.Contains("No pay types")) Then
                    sutaemp.s_SUTA = "N"
                End If
                ht.Add(Semp_code, sutaemp)
                ' Each employee object is closed down after its fields are copied, and the
                ' collection is closed down after the loop.
                pyemp.CloseDown()
            Next
            pyemps.CloseDown()

        Else
            mainFormStatusLabel.Text = "API Initialization failed."
            Me.Cursor = Cursors.Default
            Return
        End If
        Me.Cursor = Cursors.Default
        mainFormStatusLabel.Text = "Employees retrieved from FE."
        ' After a successful load the report button becomes usable; the report handler reverses
        ' this when it finishes.
        btnGetSSNsfromFE.Enabled = False
        btnGetSUTAData.Enabled = True
    End Sub

    Public Function GetLastDayOfMonth(ByVal intMonth, ByVal intYear) As Date
        ' Purpose: returns last day of the month for the given month/year
        ' Day 0 of the following month is the last day of the requested month. Month 12 gives
        ' DateSerial(year, 13, 0), which rolls into the next year and returns 31 December.
        Return DateSerial(intYear, intMonth + 1, 0)
    End Function

    ''' <summary>
    ''' The untyped parameters are passed to DateSerial, which rolls out-of-range months over; for
    ''' example, month 0 of 2021 gives 1 December 2020.
    ''' </summary>
    Public Function GetFirstDayOfMonth(ByVal intMonth, ByVal intYear) As Date
        ' Purpose: Returns first day of given month/year
        Return DateSerial(intYear, intMonth, 1)
    End Function

    ''' <summary>
    ''' Directory.CreateDirectory also creates any missing parent folders of the path.
    ''' </summary>
    Private Sub CreateFolderIfNeeded(ByVal s_Path As Object)
        Dim folderExists As Boolean
        folderExists = Directory.Exists(s_Path)
        ' If directory does not exist, create it. 
        If (folderExists = False) Then
            Directory.CreateDirectory(s_Path)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the file is absent or was deleted, and False only when File.Delete throws,
    ''' for example when another process holds the file open. The return type is Object because none
    ''' is declared.
    ''' </summary>
    Private Function DeleteFileIfExists(ByVal s_File As Object)
        ' if the file exists then delete it
        ' if there is an error deleting it then return false.
        Dim return_code
        return_code = True
        If (File.Exists(s_File) = False) Then
            return_code = True
        Else
            Try
                File.Delete(s_File)
            Catch x As Exception
                return_code = False
            End Try
        End If
        Return return_code
    End Function

    ''' <summary>
    ''' Runs the whole report in order: it validates settings and the picked date, computes the
    ''' period and year-to-date windows, and checks that both output files can be written. It then
    ''' reads year-to-date pay and then period pay from SQL into ht, merges shared SSNs, applies the
    ''' limit, totals, sorts by SSN and writes the filing file. Every early exit shows a message and
    ''' returns before the filing file is written.
    ''' </summary>
    Private Sub btnGetSUTAData_Click(sender As Object, e As EventArgs) Handles btnGetSUTAData.Click
        Dim SQLUSerAuth As Boolean = True
        Dim useSQLAuthentication As Boolean
        Dim connectionstring
        Dim sqlconn As SqlClient.SqlConnection
        Dim sqlcmd As SqlClient.SqlCommand
        Dim sqlreader As SqlClient.SqlDataReader
        Dim emp_id As String
        Dim last_name As String
        Dim first_name As String
        Dim member_gender As String
        Dim calculation_id As Decimal
        Dim periodEndDate As String
        Dim payDate As String
        Dim record_type As Byte
        Dim comp_type As String
        Dim pay_amount As Decimal
        Dim ims_file As StreamWriter
        Dim filing_file As StreamWriter
        Dim last_empid As String

        Dim first_row As Boolean
        Dim pay_period_end As Date
        Dim first_day_of_last_period_month As Date
        Dim rep_year_first_day As Date
        Dim load_ytd_pay As Boolean
        Dim second_last_pay_date As Date
        Dim s_filename_IMS As String
        Dim s_filename_filing As String
        Dim s_report_path As String
        Dim msg As String
        Dim row_amount_month As Decimal
        Dim sutaemp As cSUTAEmployee
        Dim rowSUTAEmp As cSUTAEmployee
        Dim loop_SUTAEmp As cSUTAEmployee
        Dim limit_amount As Decimal
        Dim enterprise_non_alloc_pay_amount As Decimal
        Dim over_limit_amt As Decimal
        Dim aNode As KeyValuePair(Of String, String)

        Dim row_enumerator As IDictionaryEnumerator
        Dim entry As DictionaryEntry
        Dim loop_enumerator As IDictionaryEnumerator
        Dim loop_entry As DictionaryEntry

        Dim excludeTypes As String
        Dim excludeValues As New List(Of String)
        Dim sort_ssn

        Dim counter As Integer
        Dim dictSSN As Dictionary(Of String, String)
        Dim sortedDict As Dictionary(Of String, String)

        ' Build 'not validating for these paytypes (pay units).

        excludeTypes = ""
        ' Builds a parameter list such as "@ntpt1, @ntpt2" from the non-empty settings NTPT1 to
        ' NTPT8. Each name is numbered by excludeValues.Count, so names stay consecutive even when
        ' settings are skipped; with only NTPT1 and NTPT3 set, the result is "@ntpt1, @ntpt2". The
        ' length test uses the untrimmed value, so a setting of only spaces adds an empty string.
        If (My.Settings.NTPT1.Length > 0) Then
            If (excludeTypes.Length > 0) Then excludeTypes &= ", "
            excludeValues.Add(My.Settings.NTPT1.Trim())
            excludeTypes &= "@ntpt" & excludeValues.Count
        End If

        If (My.Settings.NTPT2.Length > 0) Then
            If (excludeTypes.Length > 0) Then excludeTypes &= ", "
            excludeValues.Add(My.Settings.NTPT2.Trim())
            excludeTypes &= "@ntpt" & excludeValues.Count
        End If
        If (My.Settings.NTPT3.Length > 0) Then
            If (excludeTypes.Length > 0) Then excludeTypes &= ", "
            excludeValues.Add(My.Settings.NTPT3.Trim())
            excludeTypes &= "@ntpt" & excludeValues.Count
        End If

        If (My.Settings.NTPT4.Length > 0) Then
            If (excludeTypes.Length > 0) Then excludeTypes &= ", "
            excludeValues.Add(My.Settings.NTPT4.Trim())
            excludeTypes &= "@ntpt" & excludeValues.Count
        End If
        If (My.Settings.NTPT5.Length > 0) Then
            If (excludeTypes.Length > 0) Then excludeTypes &= ", "
            excludeValues.Add(My.Settings.NTPT5.Trim())
            excludeTypes &= "@ntpt" & excludeValues.Count
        End If

        If (My.Settings.NTPT6.Length > 0) Then
            If (excludeTypes.Length > 0) Then excludeTypes &= ", "
            excludeValues.Add(My.Settings.NTPT6.Trim())
            excludeTypes &= "@ntpt" & excludeValues.Count
        End If

        If (My.Settings.NTPT7.Length > 0) Then
            If (excludeTypes.Length > 0) Then excludeTypes &= ", "
            excludeValues.Add(My.Settings.NTPT7.Trim())
            excludeTypes &= "@ntpt" & excludeValues.Count
        End If

        If (My.Settings.NTPT8.Length > 0) Then
            If (excludeTypes.Length > 0) Then excludeTypes &= ", "
            excludeValues.Add(My.Settings.NTPT8.Trim())
            excludeTypes &= "@ntpt" & excludeValues.Count
        End If

        ' Both FEIN and UIAccount must be non-empty, because they form the monthly header line of
        ' the filing file.
        mainFormStatusLabel.Text = ""
        ' validate that the UI account exists and FEIN established.
        If (Len(My.Settings.FEIN) = 0) Then
            MessageBox.Show("FEIN is required and must be setup in Setup.")
            Return
        End If
        If (Len(My.Settings.UIAccount) = 0) Then
            MessageBox.Show("UI Account and must be setup in Setup.")
            Return
        End If

        ' capture the limit amount
        limit_amount = 0
        ' The limit is used only when LimitApplies is "1"; otherwise limit_amount stays 0 and the
        ' limit pass below is skipped.
        If (My.Settings.LimitApplies = "1") Then
            limit_amount = My.Settings.LimitAmt

        End If


        ' Fixed output folder, created below when it does not exist.
        s_report_path = "c:\ProgramData\FE SUTA Reporter"

        ' The picker text is converted to a month and year, and compared with that month's last
        ' day. Any other day is rejected; for example, 15 March yields 31 March and the run stops.
        pay_period_end = GetLastDayOfMonth(Month(Me.datetimePicker.Text), Year(Me.datetimePicker.Text))
        ' display error if date specified is not the end of month.
        If (Me.datetimePicker.Text <> pay_period_end) Then
            MessageBox.Show("The Date specified must be the last day Of the month.")
            Return
        End If
        ' For a quarterly run the month is zero-padded and joined with the day, so 30 June gives
        ' "06/30". Only the four quarter-end strings pass, and all of their days have two digits.
        If (checkBoxReportQuarter.Checked) Then
            Dim s_quarterEndDate As String
            Dim dt As Date = Me.datetimePicker.Text
            s_quarterEndDate = dt.Month
            If (Len(s_quarterEndDate) = 1) Then
                s_quarterEndDate = "0" + s_quarterEndDate
            End If
            s_quarterEndDate &= "/" & Day(Me.datetimePicker.Text)
            If (s_quarterEndDate <> "03/31" And s_quarterEndDate <> "06/30" And s_quarterEndDate <> "09/30" And s_quarterEndDate <> "12/31") Then
                MessageBox.Show("The Date specified must be the last day of the quarter.")
                Return
            End If

        End If

        ' 1 January of the picked year opens the year-to-date window.
        rep_year_first_day = CDate("01/01/" & Year(Me.datetimePicker.Text))

        ' Monthly runs take the picked month as the period, with year-to-date ending on the
        ' previous month's last day; January has no earlier pay, so that read is skipped.
        ' Quarterly runs start two months back, so 30 June gives a period from 1 April and
        ' year-to-date through 31 March; a 31 March quarter skips the year-to-date read.
        load_ytd_pay = True
        ' capture the most recent month of data 
        If (checkBoxReportQuarter.Checked = False) Then
            ' capture the first day of the month
            first_day_of_last_period_month = GetFirstDayOfMonth(Month(Me.datetimePicker.Text), Year(Me.datetimePicker.Text))
            If (Month(Me.datetimePicker.Text) = 1) Then
                load_ytd_pay = False
            Else
                second_last_pay_date = GetLastDayOfMonth(Month(Me.datetimePicker.Text) - 1, Year(Me.datetimePicker.Text))
            End If

        Else
            ' capture the first day much earlier month 
            first_day_of_last_period_month = GetFirstDayOfMonth(Month(Me.datetimePicker.Text) - 2, Year(Me.datetimePicker.Text))
            ' if Q1 then there is no pay in this Quarter
            If Month(Me.datetimePicker.Text) = 3 Then
                load_ytd_pay = False
            Else
                second_last_pay_date = GetLastDayOfMonth(Month(Me.datetimePicker.Text) - 3, Year(Me.datetimePicker.Text))
            End If

        End If

        ' if no path then create it.
        CreateFolderIfNeeded(s_report_path)

        ' Swr reports require and intermedite file, this file it not produced for this project but needed for the AFN load.
        ' create the opening file.....
        s_filename_IMS = "SUTA__" & first_day_of_last_period_month & "_" & pay_period_end & "_Intermediate.csv"
        ' The dates are converted to text with the current culture's format, and slashes are
        ' replaced by dashes so that the name is a valid file name.
        s_filename_IMS = s_filename_IMS.Replace("/", "-")
        ' try to write the file to validate it is not locked.
        Try
            ' Opening with append False creates or empties the file, and the immediate Close makes
            ' this a writability check. The file is reopened for writing once data is known to
            ' exist.
            ims_file = My.Computer.FileSystem.OpenTextFileWriter((s_report_path + "\" + s_filename_IMS), False)
        Catch
            MessageBox.Show("Could Not open Intermediate file For writing" + s_report_path + " \ " + s_filename_IMS)
            Return
        End Try
        ims_file.Close()

        ' file name have form SUTA_06-30-2017_07-01-2017_Filing.csv
        s_filename_filing = "SUTA_" + first_day_of_last_period_month + "_" + pay_period_end + "_Filing.csv"
        s_filename_filing = s_filename_filing.Replace("/", "-")

        ' The filing file is deleted, opened and closed as a writability check, then deleted
        ' again. An aborted run therefore leaves no filing file behind, and it is created only at
        ' the final write step.
        If (DeleteFileIfExists(s_report_path + "\" + s_filename_filing) = False) Then
            msg = "The output excel file cannot be opened for output: " + s_report_path + "\" + s_filename_filing + vbCrLf + " Is it open in Excel?"
            MessageBox.Show(msg)
            Return
        End If
        Try
            filing_file = My.Computer.FileSystem.OpenTextFileWriter((s_report_path & "\" & s_filename_filing), False, System.Text.Encoding.ASCII)
        Catch
            msg = ("Could Not open Filing file For writing:" + s_report_path + " \ " + s_filename_filing)
            mainFormStatusLabel.Text = msg
            MessageBox.Show(msg)
            Return
        End Try
        filing_file.Close()
        If (DeleteFileIfExists(s_report_path + "\" + s_filename_filing) = False) Then
            msg = "The output excel file cannot be opened for output: " + s_report_path + "\" + s_filename_filing + vbCrLf + " Is it open in Excel?"
            MessageBox.Show(msg)
            Return
        End If

        Me.Cursor = Cursors.WaitCursor
        ' Set connection.
        ' open sql connection
        Try
            connectionstring = ""
            ' open sql connection.
            useSQLAuthentication = My.Settings.chkUseSQLAuthentication
            ' When the setting is off, Windows integrated security is used. Otherwise the stored
            ' SQL user name and password go into the string. Either way the connection timeout is
            ' 75 seconds.
            If Not (useSQLAuthentication) Then
                connectionstring = "Initial Catalog=" & My.Settings.Database & _
                            ";Data Source=" & My.Settings.DatabaseInstance & _
                            ";Integrated Security=SSPI;" & _
                            "Connection Timeout=75;"
            ElseIf (useSQLAuthentication = SQLUSerAuth) Then
                connectionstring = "Initial Catalog=" & My.Settings.Database & _
                            ";Data Source=" & My.Settings.DatabaseInstance & _
                            ";Uid=" & My.Settings.SQLUserName & _
                            ";Pwd=" & My.Settings.SQLUserPassword & _
                            "; Connection Timeout=75;"

            End If
            sqlconn = New SqlClient.SqlConnection(connectionstring)
            ' On failure, the database and instance names are shown along with the exception
            ' message, and the handler exits.
            sqlconn.Open()
        Catch ex As Exception
            MessageBox.Show("SQL Database Connection failed.  Settings for connection:" + vbCrLf + "Database:" + "[" + My.Settings.Database + "]" + vbCrLf + "Data Source:" + "[" + My.Settings.DatabaseInstance + "]")
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ' load the prior year. 
        If (load_ytd_pay = True) Then

            sqlcmd = sqlconn.CreateCommand()
            ' Prior-year query: pay from 1 January through the end of the period before this one,
            ' used only to build m_amount_YTD for the limit. The ordinals read below (0 emp id, 7
            ' RECORDTYPE as Byte, 9 amount as Decimal) depend on this select list order. The
            ' vbTab characters keep each join from running into the word before it.
            sqlcmd.CommandText = "Select emp.USERDEFINEDID as 'emp id', Name.KEYNAME  as 'last_name', Name.FIRSTNAME  as 'first_name', " & _
                "Case when name.GENDER = 1 then 'M' when name.GENDER = 2 then 'F' Else 'Other' End As 'member_gender', calc.PY7CALCULATIONSID, " & _
                "Convert(VARCHAR(10), calc.PERIODENDDATE, 101) as 'PERIODENDDATE', Convert(VARCHAR(10), calcbatch.PAYDATE, 101) As 'PAYDATE', comptype.RECORDTYPE, comptype.USERDEFINEDID, alloc.amount as 'pay_amount' From PY7EMPLOYEES emp " & _
                "Left Join PY7EMPLOYEECOMPTYPES empcomp on emp.PY7EMPLOYEESID = empcomp.PY7EMPLOYEESID " & _
                "Left Join PY7CALCULATIONS calc on emp.PY7EMPLOYEESID = calc.PY7EMPLOYEESID" & vbTab & "Left Join PY7ALLOCATIONS alloc on calc.PY7CALCULATIONSID = alloc.PY7CALCULATIONSID " & _
                "Left Join PY7COMPTYPES comptype on empcomp.PY7COMPTYPESID = comptype.PY7COMPTYPESID " & _
                "Left Join PY7CALCBATCH calcbatch on calcbatch.PY7CALCBATCHID = calc.PY7CALCBATCHID" & vbTab & "Left Join NAME name on NAME.NAMEID = emp.EMPLOYEENAMEID " & _
                "where calcbatch.PAYDATE >= @startDate and calcbatch.PAYDATE <= @endDate and " & _
                "comptype.RECORDTYPE = 2 And alloc.PY7EMPLOYEECOMPTYPESID = empcomp.PY7EMPLOYEECOMPTYPESID "
            ' The window runs from 1 January through the end of the period before the reported
            ' one.
            sqlcmd.Parameters.AddWithValue("@startDate", rep_year_first_day)
            sqlcmd.Parameters.AddWithValue("@endDate", second_last_pay_date)
            ' if exclude types are listed then include them in the filter
            If (excludeTypes.Length > 0) Then
                ' The NOT IN list uses the names built earlier. Values are bound in the same
                ' order, so @ntpt1 receives excludeValues(0).
                sqlcmd.CommandText = sqlcmd.CommandText & "and comptype.USERDEFINEDID not in (" & excludeTypes & ") "
                For i As Integer = 0 To excludeValues.Count - 1
                    sqlcmd.Parameters.AddWithValue("@ntpt" & (i + 1), excludeValues(i))
                Next
            End If
            ' Ordering by employee ID keeps each employee's rows together, which the control-break
            ' totals below depend on.
            sqlcmd.CommandText = sqlcmd.CommandText &
                "order by emp.USERDEFINEDID, calc.PERIODENDDATE"

            ' retrieve the prior data.
            sqlreader = sqlcmd.ExecuteReader()
            ' capture the employee
            first_row = True
            ' Control-break summing: row_amount_month accumulates pay for last_empid, and when
            ' emp_id changes that total goes to the previous employee's m_amount_YTD and restarts.
            ' For rows A 100, A 50, B 70, A gets 150 inside the loop and B gets 70 after it.
            last_empid = ""
            emp_id = ""
            row_amount_month = 0
            Dim prev_month_total_records As Integer = 0
            While (sqlreader.Read())
                prev_month_total_records += 1
                emp_id = sqlreader.GetString(0)
                record_type = sqlreader.GetByte(7)
                pay_amount = sqlreader.GetDecimal(9)
                ' Any employee ID with pay in the window must already be in ht from the employee
                ' load; otherwise the reader and connection are closed and the run stops.
                If Not ht.ContainsKey(emp_id) Then
                    MessageBox.Show("Unable to retrieve FE SUTA for employee: " & emp_id)
                    Me.Cursor = Cursors.Default
                    sqlreader.Close()
                    sqlconn.Close()
                    Exit Sub
                Else
                End If

                If (first_row = True) Then
                    last_empid = emp_id
                    first_row = False
                End If
                If (last_empid <> emp_id) Then

                    sutaemp = ht.Item(last_empid)
                    sutaemp.m_amount_YTD = row_amount_month
                    row_amount_month = 0
                    last_empid = emp_id

                End If
                ' The WHERE clause already limits rows to RECORDTYPE 2, so every row read here is
                ' added.
                If (record_type = 2) Then
                    row_amount_month = row_amount_month + pay_amount
                End If
            End While
            ' save the last row
            If (prev_month_total_records > 0) Then
                ' write out the total sum for the last employee of the month
                sutaemp = ht.Item(last_empid)
                ' The final employee's total is stored after the loop. The row-count guard keeps
                ' an empty result from looking up the empty last_empid.
                sutaemp.m_amount_YTD = row_amount_month
                row_amount_month = 0
                last_empid = emp_id
            End If
            sqlreader.Close()
        End If

        ' Read all of the data and write it to the table.
        sqlcmd = sqlconn.CreateCommand()
        ' Same select list and joins as the year-to-date query, so the same column ordinals 0 to 9
        ' apply; only the date window differs.
        sqlcmd.CommandText = "Select emp.USERDEFINEDID as 'emp id', Name.KEYNAME  as 'last_name', Name.FIRSTNAME  as 'first_name', " & _
            "Case when name.GENDER = 1 then 'M' when name.GENDER = 2 then 'F' Else 'Other' End As 'member_gender', calc.PY7CALCULATIONSID, " & _
            "Convert(VARCHAR(10), calc.PERIODENDDATE, 101) as 'PERIODENDDATE', Convert(VARCHAR(10), calcbatch.PAYDATE, 101) As 'PAYDATE', comptype.RECORDTYPE, comptype.USERDEFINEDID, alloc.amount as 'pay_amount' From PY7EMPLOYEES emp " & _
            "Left Join PY7EMPLOYEECOMPTYPES empcomp on emp.PY7EMPLOYEESID = empcomp.PY7EMPLOYEESID " & _
            "Left Join PY7CALCULATIONS calc on emp.PY7EMPLOYEESID = calc.PY7EMPLOYEESID" & vbTab & "Left Join PY7ALLOCATIONS alloc on calc.PY7CALCULATIONSID = alloc.PY7CALCULATIONSID " & _
            "Left Join PY7COMPTYPES comptype on empcomp.PY7COMPTYPESID = comptype.PY7COMPTYPESID " & _
            "Left Join PY7CALCBATCH calcbatch on calcbatch.PY7CALCBATCHID = calc.PY7CALCBATCHID" & vbTab & "Left Join NAME name on NAME.NAMEID = emp.EMPLOYEENAMEID " & _
            "where calcbatch.PAYDATE >= @startDate and calcbatch.PAYDATE <= @endDate and " & _
            "comptype.RECORDTYPE = 2 And alloc.PY7EMPLOYEECOMPTYPESID = empcomp.PY7EMPLOYEECOMPTYPESID "
        ' The window runs from the first day of the reported month or quarter through the picked
        ' month end.
        sqlcmd.Parameters.AddWithValue("@startDate", first_day_of_last_period_month)
        sqlcmd.Parameters.AddWithValue("@endDate", pay_period_end)

        ' if exclude types are listed then include them in the filter
        If (excludeTypes.Length > 0) Then
            sqlcmd.CommandText = sqlcmd.CommandText & "and comptype.USERDEFINEDID not in (" & excludeTypes & ") "
            For i As Integer = 0 To excludeValues.Count - 1
                sqlcmd.Parameters.AddWithValue("@ntpt" & (i + 1), excludeValues(i))
            Next
        End If
        sqlcmd.CommandText = sqlcmd.CommandText &
            "order by emp.USERDEFINEDID, calc.PERIODENDDATE"

        ' retrieve this month's data.
        sqlreader = sqlcmd.ExecuteReader()

        ' The check happens before the intermediate file is reopened, so with no matching rows
        ' that file stays as the empty one from the writability check.
        If Not (sqlreader.HasRows) Then
            msg = "No data matched date criteria."
            mainFormStatusLabel.Text = msg
            MessageBox.Show(msg)
            Me.Cursor = Cursors.Default
            sqlreader.Close()
            sqlconn.Close()
            Exit Sub
        End If
        ' write the header.
        ims_file = My.Computer.FileSystem.OpenTextFileWriter((s_report_path + "\" + s_filename_IMS), False, System.Text.Encoding.ASCII)
        ims_file.WriteLine(String.Format("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9}", _
                                                  "emp_id", "member_lastname", "member_firstname", "member_gender", "calculation_id", "periodend_date", "pay_date", "record_type", "comp_type", "pay_amount"))
        last_empid = ""
        first_row = True

        ' init variables.
        emp_id = ""
        first_name = ""
        last_name = ""
        member_gender = ""
        calculation_id = 0
        periodEndDate = ""
        payDate = ""
        comp_type = ""
        pay_amount = 0

        ' Each row is written to the intermediate file before the ht check, so a missing employee
        ' stops the run with the file holding rows up to and including that one.
        While (sqlreader.Read())
            emp_id = sqlreader.GetString(0)
            last_name = sqlreader.GetString(1)
            ' First names longer than 12 characters are cut to their first 12; last names are
            ' written in full.
            If (sqlreader.GetString(2).Length > 12) Then
                first_name = sqlreader.GetString(2).Substring(0, 12)
            Else
                first_name = sqlreader.GetString(2)
            End If
            member_gender = sqlreader.GetString(3)
            calculation_id = sqlreader.GetInt32(4)
            periodEndDate = sqlreader.GetString(5)
            payDate = sqlreader.GetString(6)
            record_type = sqlreader.GetByte(7)
            comp_type = sqlreader.GetString(8)
            pay_amount = sqlreader.GetDecimal(9)
            ims_file.WriteLine(String.Format("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9}", _
                                                  emp_id, last_name, first_name, member_gender, calculation_id, periodEndDate, payDate, record_type, comp_type, pay_amount))
            If Not ht.ContainsKey(emp_id) Then
                MessageBox.Show("Unable to retrieve FE SUTA for employee: " & emp_id)
                Me.Cursor = Cursors.Default
                ims_file.Close()
                sqlreader.Close()
                sqlconn.Close()
                Exit Sub
            Else
            End If

            If (first_row = True) Then
                last_empid = emp_id
                first_row = False
            End If
            ' Same control break as the year-to-date pass, but the total goes into
            ' m_amount_month_1.
            If (last_empid <> emp_id) Then

                sutaemp = ht.Item(last_empid)
                sutaemp.m_amount_month_1 = row_amount_month
                row_amount_month = 0
                last_empid = emp_id

            End If


            ' Name and gender are copied from each row into the current employee, so they are set
            ' for every employee that has period rows.
            sutaemp = ht.Item(emp_id)
            sutaemp.s_member_firstname = first_name
            sutaemp.s_member_lastname = last_name
            sutaemp.s_member_gender = member_gender

            If (record_type = 2) Then
                row_amount_month = row_amount_month + pay_amount
            End If

        End While
        ' write out the total sum for the last employee of the month
        sutaemp = ht.Item(last_empid)
        ' No guard is needed here, because HasRows ensured at least one row and last_empid is
        ' therefore a real key.
        sutaemp.m_amount_month_1 = row_amount_month
        row_amount_month = 0
        last_empid = emp_id
        sutaemp = ht.Item(emp_id)
        sutaemp.s_member_firstname = first_name
        sutaemp.s_member_lastname = last_name
        sutaemp.s_member_gender = member_gender

        ims_file.Close()
        sqlreader.Close()
        sqlconn.Close()

        ' Accumulate Data to FE record so we don't end up with multiple records for the same month
        row_amount_month = 0
        enterprise_non_alloc_pay_amount = 0
        ' Merge pass over ht. Each reported employee with period pay absorbs the period pay of
        ' every other ID that has the same non-empty SSN, and those IDs are set to 0. Which ID
        ' keeps the total depends on hashtable enumeration order. Only m_amount_month_1 is
        ' combined; m_amount_YTD stays per ID. Changing values while enumerating is allowed
        ' because no keys are added or removed.
        row_enumerator = ht.GetEnumerator()
        '''' **** 1.1.2 ajust totals for cooperative employees - roll them all into the first employee id, ditch the 
        ' remainder of non-primary camp employees, prepare for enterprise group busn calculation.
        While row_enumerator.MoveNext()
            entry = row_enumerator.Current
            rowSUTAEmp = entry.Value

            If (rowSUTAEmp.m_amount_month_1 <> 0 And rowSUTAEmp.s_SUTA <> "N") Then
                loop_enumerator = ht.GetEnumerator()
                While loop_enumerator.MoveNext()
                    loop_entry = loop_enumerator.Current
                    loop_SUTAEmp = loop_entry.Value
                    ' test if identical ssns and differnt emp id's; an empty ssn matches no one
                    If (rowSUTAEmp.s_member_ssn <> "" And
                        rowSUTAEmp.s_member_ssn = loop_SUTAEmp.s_member_ssn And
                        rowSUTAEmp.s_emp_id <> loop_SUTAEmp.s_emp_id And
                        loop_SUTAEmp.m_amount_month_1 <> 0) Then
                        rowSUTAEmp.m_amount_month_1 = rowSUTAEmp.m_amount_month_1 + loop_SUTAEmp.m_amount_month_1
                        ' originally planned to delete the employee, don't, just make sure amount = 0, that way if they 
                        ' are in a second camp and they stay they will be reported.
                        loop_SUTAEmp.m_amount_month_1 = 0
                    End If
                End While
            End If
        End While

        ' apply limit....
        If (limit_amount > 0) Then
            ' If year-to-date pay already exceeds the limit, all period pay moves to
            ' m_non_alloc_amount_1. Otherwise only the excess over the limit moves. With limit
            ' 10000, YTD 9000 and period pay 2500, the excess is 1500 and 1000 stays reported.
            ' When YTD equals the limit exactly, the second branch moves the whole period amount
            ' and leaves 0.
            row_enumerator = ht.GetEnumerator()
            While row_enumerator.MoveNext()
                entry = row_enumerator.Current
                rowSUTAEmp = entry.Value
                If (rowSUTAEmp.m_amount_month_1 <> 0 And rowSUTAEmp.s_SUTA <> "N") Then
                    If (rowSUTAEmp.m_amount_YTD > limit_amount) Then
                        rowSUTAEmp.m_non_alloc_amount_1 = rowSUTAEmp.m_amount_month_1
                        rowSUTAEmp.m_amount_month_1 = 0
                    ElseIf (rowSUTAEmp.m_amount_YTD + rowSUTAEmp.m_amount_month_1 > limit_amount) Then
                        over_limit_amt = ((rowSUTAEmp.m_amount_YTD + rowSUTAEmp.m_amount_month_1) - limit_amount)
                        rowSUTAEmp.m_non_alloc_amount_1 = over_limit_amt
                        rowSUTAEmp.m_amount_month_1 = rowSUTAEmp.m_amount_month_1 - over_limit_amt
                    End If
                End If
            End While
        End If

        ' update total row with actual total.
        ' update the count of records tied to the filling amount.
        row_enumerator = ht.GetEnumerator()
        ' The total covers only employees still reported after merging and the limit, so it
        ' matches the sum of the detail lines written below.
        While row_enumerator.MoveNext()
            entry = row_enumerator.Current
            rowSUTAEmp = entry.Value
            If (rowSUTAEmp.m_amount_month_1 <> 0 And rowSUTAEmp.s_SUTA <> "N") Then
                ' capture sum
                row_amount_month = row_amount_month + rowSUTAEmp.m_amount_month_1
            End If
        End While

        ' populate the dictionary and sort by ssn.
        dictSSN = New Dictionary(Of String, String)
        ' Maps each employee ID to its SSN for sorting. When s_member_ssn is Nothing, the
        ' placeholder text is used as the sort key only; the line written still uses the
        ' employee's own SSN field.
        row_enumerator = ht.GetEnumerator()
        While row_enumerator.MoveNext()
            entry = row_enumerator.Current
            rowSUTAEmp = entry.Value
            sort_ssn = rowSUTAEmp.s_member_ssn
            If (sort_ssn = Nothing) Then
                sort_ssn = "###-##-####"
            End If
            dictSSN.Add(rowSUTAEmp.s_emp_id, sort_ssn)

            counter = counter + 1

        End While
        ' Orders by the SSN text ascending; because the comparison is textual, the placeholder's
        ' position depends on string ordering rather than numbers.
        sortedDict = (From pair In dictSSN Order By pair.Value Select pair _
                            ).ToDictionary(Function(p) p.Key, Function(p) p.Value)

        ' Open the output SUTA filing file.
        ' if the file exists then delete it.
        filing_file = My.Computer.FileSystem.OpenTextFileWriter((s_report_path & "\" & s_filename_filing), False, System.Text.Encoding.ASCII)
        ' write the top line of the filing file'
        ' client code, FEIN, experience account number, default rate (would be 0 for base rate, experience rate for experience)
        ' seems to be a risk free loss rate value now.
        ' 0 is good enough right now.
        If Not (checkBoxReportQuarter.Checked) Then
            ' The header line is written only for monthly runs; quarterly files contain detail
            ' lines only.
            filing_file.WriteLine(String.Format("{0},{1},{2},{3},{4}", _
                                  "E", My.Settings.FEIN, My.Settings.UIAccount, row_amount_month, 0))
        End If

        counter = 1
        ' Walks employees in SSN order and skips those with zero period pay or flag "N". Quarterly
        ' lines are SSN, last name, first name, an empty field and the amount. Monthly lines are
        ' "S", first name, last name, SSN and the amount. The format "########0.00" gives two
        ' decimals and no grouping, so 1234.5 is written as "1234.50".
        For Each aNode In sortedDict
            rowSUTAEmp = ht.Item(aNode.Key)
            If (rowSUTAEmp.m_amount_month_1 <> 0 And rowSUTAEmp.s_SUTA <> "N") Then
                ' sum it up
                counter = counter + 1
                If (checkBoxReportQuarter.Checked) Then
                    filing_file.WriteLine(String.Format("{0},{1},{2},{3},{4:########0.00}", _
                                          rowSUTAEmp.s_member_ssn, rowSUTAEmp.s_member_lastname, rowSUTAEmp.s_member_firstname, "", rowSUTAEmp.m_amount_month_1))

                Else
                    filing_file.WriteLine(String.Format("{0},{1},{2},{3},{4:########0.00}", _
                                          "S", rowSUTAEmp.s_member_firstname, rowSUTAEmp.s_member_lastname, rowSUTAEmp.s_member_ssn, rowSUTAEmp.m_amount_month_1))
                End If
            End If
        Next

        ' On success the buttons swap back, so the next report needs a fresh employee load; this
        ' run has merged and zeroed amounts held in ht.
        filing_file.Close()
        msg = "Task Complete."
        mainFormStatusLabel.Text = msg
        btnGetSSNsfromFE.Enabled = True
        btnGetSUTAData.Enabled = False
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Releases a COM reference and then forces a garbage collection whether or not the release
    ''' threw. Setting obj to Nothing clears only this method's ByVal parameter, not the caller's
    ''' variable.
    ''' </summary>
    Private Sub releaseObject(obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

End Class
