<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Drives the program's forms as a user does, with the FE stand-in's data in a folder that the tests write.</summary>
Friend Module Ui
    ReadOnly DataFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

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
        setup.textBoxDatabaseInstance.Text = "127.0.0.1,1"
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
End Module
