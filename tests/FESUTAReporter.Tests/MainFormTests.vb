
''' <summary>
''' Runs the program's real entry point and drives the main window. The first test starts the entry
''' point on its own thread and creates a WinForms timer there first, so the timer ticks on the
''' message loop that the entry point runs; every 100 ms it looks for a visible Form1, records its
''' title and closes it, which lets the entry point return, and the 30-second Join keeps a hung
''' start from blocking the run. The other tests open a Form1 directly, set the employee data and
''' settings with UseFE and SaveSetup where a sign-in is needed, click buttons, and check the status
''' label and which buttons end up enabled.
''' </summary>
Public Class MainFormTests
    <Fact>
    Sub StartOpensTheMainWindow()
        Dim title As String = Nothing
        Dim start As New Threading.Thread(
            Sub()
                Dim timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        Dim main = Application.OpenForms.OfType(Of Form1).FirstOrDefault()
                        If main IsNot Nothing AndAlso main.Visible Then
                            title = main.Text
                            main.Close()
                        End If
                    End Sub
                timer.Start()
                GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
            End Sub)
        start.Start()
        Assert.True(start.Join(30000))
        Assert.Equal("FE SUTA Reporter", title)
    End Sub

    <Fact>
    Sub SetupButtonOpensTheSetupDialog()
        Dim main = Open(New Form1)
        Assert.Equal({"SetupForm"}, Click(main.btnSetup))
        main.Close()
    End Sub

    <Fact>
    Sub ReportQuarterEndSwitchesTheDateLabel()
        Dim main = Open(New Form1)
        main.checkBoxReportQuarter.Checked = True
        Assert.Equal("Quarter End", main.labelPeriodEnd.Text)
        main.checkBoxReportQuarter.Checked = False
        Assert.Equal("Month End", main.labelPeriodEnd.Text)
        main.Close()
    End Sub

    <Fact>
    Sub GetSSNsLoadsTheEmployeesAndEnablesTheReport()
        UseFE("1001,111-11-1111,All pay types")
        SaveSetup()
        Dim main = Open(New Form1)
        Assert.Empty(Click(main.btnGetSSNsfromFE))
        Assert.Equal("Employees retrieved from FE.", main.mainFormStatusLabel.Text)
        Assert.True(main.btnGetSUTAData.Enabled)
        Assert.False(main.btnGetSSNsfromFE.Enabled)
        main.Close()
    End Sub

    <Fact>
    Sub FailedSignInLeavesTheReportDisabled()
        UseFE("1001,111-11-1111,All pay types")
        SaveSetup(fePassword:="wrong")
        Dim main = Open(New Form1)
        Click(main.btnGetSSNsfromFE)
        Assert.Equal("API Initialization failed.", main.mainFormStatusLabel.Text)
        Assert.False(main.btnGetSUTAData.Enabled)
        main.Close()
    End Sub
End Class
