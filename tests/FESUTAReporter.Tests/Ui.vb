Imports System.Net
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a user does, with the FE stand-in's data and the SQL Server
''' stand-in's databases in one folder that the tests write.
''' </summary>
Friend Module Ui
    ReadOnly DataFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ReadOnly SqlPort As Integer = CType(SqlServerStandIn.Program.Listen(0, "suta", "suta-pass", DataFolder).LocalEndpoint, IPEndPoint).Port
    ' Mono maps the backslashes of the program's file paths, but not of the folder that it creates.
    ReadOnly ReportFolder As String = Directory.CreateDirectory("c:/ProgramData/FE SUTA Reporter").FullName

    Function Open(Of T As Form)(form As T) As T
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Clicks the button and closes each dialog that the click opens, returning the text of each
    ''' message box and the name of each other form, in the order they came.
    ''' </summary>
    Function Click(button As Button) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                    Dim text = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    seen.Add(If(text Is Nothing, dialog.Name, CStr(text.GetValue(dialog))))
                    dialog.Close()
                Next
            End Sub
        timer.Start()
        button.PerformClick()
        timer.Stop()
        Return seen
    End Function

    ''' <summary>The FE stand-in's data: the user payroll / payroll-pass and database 0 with these employees (id,SSN,SUTA).</summary>
    Sub UseFE(ParamArray employees As String())
        File.WriteAllText(Path.Combine(DataFolder, "users.csv"), "payroll,payroll-pass" & vbLf)
        File.WriteAllLines(Path.Combine(DataFolder, "employees0.csv"), employees)
        Environment.SetEnvironmentVariable("FE_API_DATA", DataFolder)
    End Sub

    ''' <summary>Fills in every Setup field and clicks Ok, returning the messages shown.</summary>
    Function SaveSetup(Optional fePassword As String = "payroll-pass", Optional databaseNo As String = "0",
                       Optional fein As String = "123456789", Optional uiAccount As String = "7654321",
                       Optional limitApplies As Boolean = True, Optional wageLimit As String = "15000",
                       Optional nonTaxable As String = "REIMB", Optional database As String = "PAYROLL",
                       Optional sqlPassword As String = "suta-pass") As List(Of String)
        Dim setup = Open(New SetupForm)
        setup.textBoxFEUsername.Text = "payroll"
        setup.textBoxFEPassword.Text = fePassword
        setup.textBoxDatabaseNo.Text = databaseNo
        setup.textBoxDatabaseInstance.Text = "127.0.0.1," & SqlPort
        setup.textBoxDatabase.Text = database
        setup.checkUseSQLAuthentication.Checked = True
        setup.textSQLUserName.Text = "suta"
        setup.textSQLPassword.Text = sqlPassword
        setup.txtFEIN.Text = fein
        setup.txtUIAccount.Text = uiAccount
        setup.chkLimitApplies.Checked = limitApplies
        setup.txtWageLimit.Text = wageLimit
        setup.textNT1.Text = nonTaxable
        Dim messages = Click(setup.btnOk)
        setup.Close()
        Return messages
    End Function

    ''' <summary>
    ''' Writes the SQL Server stand-in's database script: each pay line "employee id,first name,pay
    ''' date,pay type,amount" is a calculation of its own. Pay types REG and REIMB are pay, DED is not.
    ''' </summary>
    Sub WriteDatabase(name As String, ParamArray pay As String())
        Dim script As New StringBuilder(
            "CREATE TABLE NAME (NAMEID INT PRIMARY KEY, KEYNAME NVARCHAR(40), FIRSTNAME NVARCHAR(40), GENDER INT);" &
            "CREATE TABLE PY7EMPLOYEES (PY7EMPLOYEESID INT PRIMARY KEY, USERDEFINEDID NVARCHAR(20), EMPLOYEENAMEID INT);" &
            "CREATE TABLE PY7COMPTYPES (PY7COMPTYPESID INT, USERDEFINEDID NVARCHAR(12), RECORDTYPE TINYINT);" &
            "CREATE TABLE PY7EMPLOYEECOMPTYPES (PY7EMPLOYEECOMPTYPESID INT PRIMARY KEY, PY7EMPLOYEESID INT, PY7COMPTYPESID INT);" &
            "CREATE TABLE PY7CALCBATCH (PY7CALCBATCHID INT PRIMARY KEY, PAYDATE DATETIME);" &
            "CREATE TABLE PY7CALCULATIONS (PY7CALCULATIONSID INT, PY7EMPLOYEESID INT, PY7CALCBATCHID INT, PERIODENDDATE DATETIME);" &
            "CREATE TABLE PY7ALLOCATIONS (PY7CALCULATIONSID INT, PY7EMPLOYEECOMPTYPESID INT, AMOUNT DECIMAL(19,4));" &
            "INSERT INTO PY7COMPTYPES VALUES (1, 'REG', 2), (2, 'REIMB', 2), (3, 'DED', 1);")
        For i = 0 To pay.Length - 1
            Dim f = pay(i).Split(","c)
            script.AppendFormat(
                "INSERT OR IGNORE INTO NAME VALUES ({0}, 'Last{0}', '{1}', 2);" &
                "INSERT OR IGNORE INTO PY7EMPLOYEES VALUES ({0}, '{0}', {0});" &
                "INSERT OR IGNORE INTO PY7EMPLOYEECOMPTYPES SELECT {0} * 10 + PY7COMPTYPESID, {0}, PY7COMPTYPESID FROM PY7COMPTYPES WHERE USERDEFINEDID = '{3}';" &
                "INSERT OR IGNORE INTO PY7CALCBATCH VALUES ({5}, '{2} 00:00:00');" &
                "INSERT INTO PY7CALCULATIONS VALUES ({6}, {0}, {5}, '{2} 00:00:00');" &
                "INSERT INTO PY7ALLOCATIONS SELECT {6}, {0} * 10 + PY7COMPTYPESID, {4} FROM PY7COMPTYPES WHERE USERDEFINEDID = '{3}';",
                f(0), f(1), f(2), f(3), f(4), f(2).Replace("-", ""), i + 1)
        Next
        File.WriteAllText(Path.Combine(DataFolder, name & ".sql"), script.ToString())
    End Sub

    ''' <summary>
    ''' Loads the employees with "Get SSN#s from FE", then runs "Get SUTA Data from FE" for the date,
    ''' returning the messages shown followed by the status bar's text.
    ''' </summary>
    Function Report(dateText As String, Optional quarter As Boolean = False) As List(Of String)
        For Each old In Directory.GetFiles(ReportFolder)
            File.Delete(old)
        Next
        Dim main = Open(New Form1)
        Click(main.btnGetSSNsfromFE)
        main.checkBoxReportQuarter.Checked = quarter
        main.datetimePicker.Value = CDate(dateText)
        Dim messages = Click(main.btnGetSUTAData)
        messages.Add(main.mainFormStatusLabel.Text)
        main.Close()
        Return messages
    End Function

    ''' <summary>The lines of a report file ("Intermediate" or "Filing") of the period, named as the program names it.</summary>
    Function ReportLines(kind As String, first As Date, last As Date) As String()
        Dim name = If(kind = "Filing", "SUTA_", "SUTA__") & first & "_" & last & "_" & kind & ".csv"
        Return File.ReadAllLines(Path.Combine(ReportFolder, name.Replace("/", "-")))
    End Function
End Module
