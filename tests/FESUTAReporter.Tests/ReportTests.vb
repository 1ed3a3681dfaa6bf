''' <summary>
''' Runs whole reports against employee data set with UseFE (one line per employee: id, SSN, SUTA)
''' and pay rows written with WriteDatabase, after saving settings with SaveSetup, then checks the
''' messages that Report returns and the Intermediate and Filing files that ReportLines reads for a
''' period. The expected figures follow from the rows: only pay dated inside the month or quarter
''' counts, and the monthly Filing starts with an E line carrying the saved FEIN, UI account and the
''' period's total before one S line per person. The theories cover the wage limit and each message
''' that stops a run.
''' </summary>
Public Class ReportTests
    ReadOnly March1 As New Date(2026, 3, 1), March31 As New Date(2026, 3, 31)

    <Fact>
    Sub MonthEndWritesBothFiles()
        UseFE("1001,111-11-1111,All pay types", "1002,222-22-2222,All pay types")
        WriteDatabase("MONTH", "1001,Ann,2026-02-28,REG,900", "1001,Ann,2026-03-31,REG,1000.5", "1002,Bob,2026-03-31,REG,2000", "1002,Bob,2026-04-30,REG,50")
        SaveSetup(database:="MONTH")
        Assert.Equal({"Task Complete."}, Report("03/31/2026"))
        Assert.Equal({"emp_id,member_lastname,member_firstname,member_gender,calculation_id,periodend_date,pay_date,record_type,comp_type,pay_amount",
                      "1001,Last1001,Ann,F,2,03/31/2026,03/31/2026,2,REG,1000.5000",
                      "1002,Last1002,Bob,F,3,03/31/2026,03/31/2026,2,REG,2000.0000"}, ReportLines("Intermediate", March1, March31))
        ' The E total 3000.5 is Ann's 1000.5 plus Bob's 2000; Ann's February 900 and Bob's April
        ' 50 fall outside March. The S lines drop the SSN's dashes and show two decimals where the
        ' Intermediate shows four.
        Assert.Equal({"E,123456789,7654321,3000.5000,0", "S,Ann,Last1001,111111111,1000.50", "S,Bob,Last1002,222222222,2000.00"},
                     ReportLines("Filing", March1, March31))
    End Sub

    <Fact>
    Sub QuarterEndWritesBothFiles()
        UseFE("1001,111-11-1111,All pay types", "1002,222-22-2222,All pay types")
        WriteDatabase("QUARTER", "1001,Ann,2026-03-31,REG,700", "1001,Ann,2026-04-30,REG,1000", "1001,Ann,2026-06-30,REG,1000", "1002,Bob,2026-05-31,REG,2000.25")
        SaveSetup(database:="QUARTER")
        Assert.Equal({"Task Complete."}, Report("06/30/2026", quarter:=True))
        Assert.Equal({"emp_id,member_lastname,member_firstname,member_gender,calculation_id,periodend_date,pay_date,record_type,comp_type,pay_amount",
                      "1001,Last1001,Ann,F,2,04/30/2026,04/30/2026,2,REG,1000.0000",
                      "1001,Last1001,Ann,F,3,06/30/2026,06/30/2026,2,REG,1000.0000",
                      "1002,Last1002,Bob,F,4,05/31/2026,05/31/2026,2,REG,2000.2500"}, ReportLines("Intermediate", New Date(2026, 4, 1), New Date(2026, 6, 30)))
        ' For April to June, Ann's 1000 + 1000 gives 2000.00 and Bob has 2000.25; Ann's March 700
        ' is outside the quarter. The quarterly Filing has no E line, puts the SSN first and
        ' leaves the fourth field empty.
        Assert.Equal({"111111111,Last1001,Ann,,2000.00", "222222222,Last1002,Bob,,2000.25"}, ReportLines("Filing", New Date(2026, 4, 1), New Date(2026, 6, 30)))
    End Sub

    <Fact>
    Sub EmployeesSharingAnSsnAreRolledIntoOneRow()
        UseFE("1001,111-11-1111,All pay types", "1002,111-11-1111,All pay types")
        WriteDatabase("SHARED", "1001,Ann,2026-03-31,REG,100", "1002,Ann,2026-03-31,REG,200")
        SaveSetup(database:="SHARED")
        Report("03/31/2026")
        Dim filing = ReportLines("Filing", March1, March31)
        ' Either id may carry the sum, and with it its own last name.
        Assert.Equal(2, filing.Length)
        ' The two rows of 100 and 200 under one SSN make 300, both in the E total and in the
        ' single S line.
        Assert.Equal("E,123456789,7654321,300.0000,0", filing(0))
        Assert.Matches("^S,Ann,Last100[12],111111111,300\.00$", filing(1))
    End Sub

    <Fact>
    Sub EmployeesWithoutAnSsnAreNotRolledTogether()
        UseFE("1001,,All pay types", "1002,,All pay types")
        WriteDatabase("NOSSN", "1001,Ann,2026-03-31,REG,100", "1002,Bob,2026-03-31,REG,200")
        SaveSetup(database:="NOSSN")
        Report("03/31/2026")
        Dim filing = ReportLines("Filing", March1, March31)
        Assert.Equal("E,123456789,7654321,300.0000,0", filing(0))
        ' With empty SSNs the two employees stay apart; the S lines are sorted before the compare
        ' because this test does not fix their order in the file.
        Assert.Equal({"S,Ann,Last1001,,100.00", "S,Bob,Last1002,,200.00"}, filing.Skip(1).OrderBy(Function(line) line))
    End Sub

    <Theory>
    <InlineData(True, "E,123456789,7654321,600.0000,0|S,Bob,Last1002,222222222,100.00|S,Cy,Last1003,333333333,500.00")>
    <InlineData(False, "E,123456789,7654321,900.0000,0|S,Ann,Last1001,111111111,100.00|S,Bob,Last1002,222222222,300.00|S,Cy,Last1003,333333333,500.00")>
    Sub WageLimitCountsPayUpToTheLimitOnlyWhenItApplies(limitApplies As Boolean, filing As String)
        UseFE("1001,111-11-1111,All pay types", "1002,222-22-2222,All pay types", "1003,333-33-3333,All pay types")
        ' Ann is over the limit before March, Bob crosses it in March, Cy stays under it.
        WriteDatabase("LIMIT", "1001,Ann,2026-02-28,REG,1200", "1001,Ann,2026-03-31,REG,100", "1002,Bob,2026-01-31,REG,900",
                      "1002,Bob,2026-03-31,REG,300", "1003,Cy,2026-03-31,REG,500")
        ' With a 1000 limit, Ann already had 1200 by February, so her March 100 counts for nothing
        ' and she gets no S line; Bob had 900, so only 100 of his 300 counts; Cy's 500 is all
        ' under it, giving 0 + 100 + 500 = 600. Without the limit all of March counts: 100 + 300 +
        ' 500 = 900.
        SaveSetup(database:="LIMIT", limitApplies:=limitApplies, wageLimit:="1000")
        Report("03/31/2026")
        Assert.Equal(filing.Split("|"c), ReportLines("Filing", March1, March31))
    End Sub

    <Fact>
    Sub NonTaxablePayTypesAndPayOfOtherRecordTypesAreLeftOut()
        UseFE("1001,111-11-1111,All pay types")
        WriteDatabase("NONTAX", "1001,Ann,2026-03-31,REG,100", "1001,Ann,2026-03-31,REIMB,50", "1001,Ann,2026-03-31,DED,25")
        SaveSetup(database:="NONTAX", nonTaxable:="REIMB")
        Report("03/31/2026")
        ' The two lines are the header and the REG row, so both the REIMB row, named non-taxable
        ' in setup, and the DED row are left out.
        Assert.Equal(2, ReportLines("Intermediate", March1, March31).Length)
        Assert.Equal({"E,123456789,7654321,100.0000,0", "S,Ann,Last1001,111111111,100.00"}, ReportLines("Filing", March1, March31))
    End Sub

    <Fact>
    Sub EmployeeFlaggedNoPayTypesIsWrittenNowhereInTheFiling()
        UseFE("1001,111-11-1111,All pay types", "1002,222-22-2222,No pay types")
        WriteDatabase("FLAGGED", "1001,Ann,2026-03-31,REG,100", "1002,Bob,2026-03-31,REG,200")
        SaveSetup(database:="FLAGGED")
        Report("03/31/2026")
        ' The flagged employee still reaches the Intermediate file (header plus two rows) but is
        ' dropped from the Filing, S line and E total alike, leaving 100.
        Assert.Equal(3, ReportLines("Intermediate", March1, March31).Length)
        Assert.Equal({"E,123456789,7654321,100.0000,0", "S,Ann,Last1001,111111111,100.00"}, ReportLines("Filing", March1, March31))
    End Sub

    <Theory>
    <InlineData("", "7654321", "03/31/2026", False, "suta-pass", "FEIN is required and must be setup in Setup.")>
    <InlineData("123456789", "", "03/31/2026", False, "suta-pass", "UI Account and must be setup in Setup.")>
    <InlineData("123456789", "7654321", "03/30/2026", False, "suta-pass", "The Date specified must be the last day Of the month.")>
    <InlineData("123456789", "7654321", "04/30/2026", True, "suta-pass", "The Date specified must be the last day of the quarter.")>
    <InlineData("123456789", "7654321", "01/31/2026", False, "suta-pass", "No data matched date criteria.")>
    <InlineData("123456789", "7654321", "05/31/2026", False, "suta-pass", "Unable to retrieve FE SUTA for employee: 1009")>
    <InlineData("123456789", "7654321", "03/31/2026", False, "wrong", "SQL Database Connection failed.  Settings for connection:")>
    Sub ReportStopsWithItsMessage(fein As String, uiAccount As String, dateText As String, quarter As Boolean, sqlPassword As String, message As String)
        UseFE("1001,111-11-1111,All pay types")
        WriteDatabase("ERRORS", "1001,Ann,2026-03-31,REG,100", "1009,Dee,2026-05-31,REG,100")
        SaveSetup(fein:=fein, uiAccount:=uiAccount, database:="ERRORS", sqlPassword:=sqlPassword)
        ' Each row breaks one check: an empty FEIN or UI account, a date that is not the month's
        ' or quarter's last day, a month with no pay rows, pay for 1009 who is not among the FE
        ' employees, or a wrong SQL password; StartsWith is used since some messages go on with
        ' more text.
        Assert.StartsWith(message, Report(dateText, quarter)(0))
    End Sub
End Class
