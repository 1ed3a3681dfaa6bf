Imports FE_SUTA_Reporter.My

Public Class SetupFormTests
    <Fact>
    Sub OkSavesEverySettingAcrossAStart()
        ' A name unique to this run, so the value read back below can only have come from this
        ' save.
        Dim database = "SAVED" & Environment.TickCount
        Assert.Empty(SaveSetup(fein:="111111111", uiAccount:="1111111", wageLimit:="9000", nonTaxable:="BONUS", database:=database))
        ' Reload rereads the persisted settings, so the form opened next shows what was stored
        ' rather than what is in memory.
        MySettings.Default.Reload()
        Dim setup = Open(New SetupForm)
        ' The values not passed to SaveSetup above (FE user and password, database number, SQL
        ' user and password) are the ones SaveSetup fills in itself.
        Assert.Equal({"payroll", "payroll-pass", "0", database, "suta", "suta-pass", "111111111", "1111111", "9000", "BONUS"},
                     {setup.textBoxFEUsername.Text, setup.textBoxFEPassword.Text, setup.textBoxDatabaseNo.Text, setup.textBoxDatabase.Text,
                      setup.textSQLUserName.Text, setup.textSQLPassword.Text, setup.txtFEIN.Text, setup.txtUIAccount.Text,
                      setup.txtWageLimit.Text, setup.textNT1.Text})
        ' Only the address is checked, since this test does not fix the port part.
        Assert.StartsWith("127.0.0.1,", setup.textBoxDatabaseInstance.Text)
        Assert.True(setup.chkLimitApplies.Checked)
        Assert.True(setup.checkUseSQLAuthentication.Checked)
        setup.Close()
    End Sub

    <Theory>
    <InlineData("4", "15000", "REIMB", "Datbase Number must be 0,1,2,3")>
    <InlineData("0", "", "REIMB", "If Limit is enabled, a Wage Limit must be provided.")>
    <InlineData("0", "abc", "REIMB", "Wage Limit must be a number.")>
    <InlineData("0", "15000", "O'T", "Invalid characters found in non-taxable pay types.  Please remove.")>
    <InlineData("0", "15000", "O""T", "Invalid characters found in non-taxable pay types.  Please remove.")>
    Sub OkChecksStopTheSave(databaseNo As String, wageLimit As String, nonTaxable As String, message As String)
        SaveSetup(fein:="111111111")
        ' Each row breaks one rule of OK: a database number outside 0 to 3, an empty or
        ' non-numeric limit while the limit applies, or a quote in the pay types. The save must
        ' give just that one message and store nothing, so the FEIN from the first save stays.
        Assert.Equal({message}, SaveSetup(databaseNo:=databaseNo, wageLimit:=wageLimit, nonTaxable:=nonTaxable, fein:="222222222"))
        Assert.Equal("111111111", MySettings.Default.FEIN)
    End Sub

    <Fact>
    Sub CancelClosesAndSavesNothing()
        SaveSetup(fein:="111111111")
        Dim setup = Open(New SetupForm)
        setup.txtFEIN.Text = "222222222"
        ' Cancel must hide the form without saving; the Reload below shows that the stored FEIN is
        ' still the first one.
        Click(setup.btnCancel)
        Assert.False(setup.Visible)
        MySettings.Default.Reload()
        Assert.Equal("111111111", MySettings.Default.FEIN)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Sub SqlLoginFieldsShowOnLoadOnlyWhenSqlAuthenticationIsSaved(saved As Boolean)
        ' Set in memory before the form opens, since the SQL login fields' visibility is decided
        ' when the form loads.
        MySettings.Default.chkUseSQLAuthentication = saved
        Dim setup = Open(New SetupForm)
        Assert.Equal({saved, saved, saved, saved}, {setup.textSQLUserName.Visible, setup.textSQLPassword.Visible, setup.labSQLAuthentication.Visible, setup.labSQLPassword.Visible})
        setup.Close()
    End Sub

    <Fact>
    Sub UseSqlAuthenticationShowsAndHidesTheSqlLoginFields()
        MySettings.Default.chkUseSQLAuthentication = False
        Dim setup = Open(New SetupForm)
        setup.checkUseSQLAuthentication.Checked = True
        Assert.True(setup.textSQLUserName.Visible AndAlso setup.textSQLPassword.Visible AndAlso setup.labSQLAuthentication.Visible AndAlso setup.labSQLPassword.Visible)
        setup.checkUseSQLAuthentication.Checked = False
        Assert.False(setup.textSQLUserName.Visible OrElse setup.textSQLPassword.Visible OrElse setup.labSQLAuthentication.Visible OrElse setup.labSQLPassword.Visible)
        setup.Close()
    End Sub

    <Theory>
    <InlineData("payroll-pass", "0", "FE Connection Successful.")>
    <InlineData("wrong", "0", "FE Connection failed.")>
    <InlineData("payroll-pass", "", "FE Connection failed.")>
    Sub FETestSignsInWithTheValuesOnScreen(password As String, databaseNo As String, message As String)
        UseFE("1001,111-11-1111,All pay types")
        Dim setup = Open(New SetupForm)
        setup.textBoxFEUsername.Text = "payroll"
        setup.textBoxFEPassword.Text = password
        ' The test button signs in with what is on screen, not with the saved settings; an empty
        ' database number fails just as a wrong password does.
        setup.textBoxDatabaseNo.Text = databaseNo
        Assert.Equal({message}, Click(setup.btnTestFE))
        setup.Close()
    End Sub

    <Theory>
    <InlineData("suta-pass", "SQL Database Connection Successful.")>
    <InlineData("wrong", "SQL Database Connection failed.")>
    Sub SqlTestConnectsWithTheValuesOnScreen(password As String, message As String)
        ' A database with no rows, so only the password decides whether the connection test
        ' succeeds.
        WriteDatabase("SQLTEST")
        SaveSetup(database:="SQLTEST", sqlPassword:=password)
        Dim setup = Open(New SetupForm)
        Assert.Equal({message}, Click(setup.btnTestSQL))
        setup.Close()
    End Sub
End Class
