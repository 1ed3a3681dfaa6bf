' Setup dialog that fills its controls from My.Settings on load, lets the user test the FE login
' and the SQL Server connection using the values currently on screen, and writes the values back
' to My.Settings only when Ok passes every check. The load code and the CheckedChanged handler
' apply the same show/hide rule to the SQL login controls, keyed to the SQL authentication box. Ok
' checks the database number, then the wage limit, then the non-taxable pay type text, and stops
' at the first failure with a message, leaving the stored settings unchanged. Cancel closes
' without saving.
Imports AFNDotNetAPI
Imports System.Data.SqlClient

Public Class SetupForm
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies each stored setting into its control. LimitApplies is kept as text, and any value
    ''' other than "1" leaves the box unchecked. LimitAmt is numeric and is shown through CStr.
    ''' </summary>
    Private Sub SetupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        textBoxFEUsername.Text = My.Settings.FEUsername
        textBoxFEPassword.Text = My.Settings.FEPassword
        textBoxDatabaseInstance.Text = My.Settings.DatabaseInstance
        textBoxDatabase.Text = My.Settings.Database
        textBoxDatabaseNo.Text = My.Settings.DatabaseNo
        txtFEIN.Text = My.Settings.FEIN
        txtUIAccount.Text = My.Settings.UIAccount
        If My.Settings.LimitApplies = "1" Then
            chkLimitApplies.Checked = True
        Else
            chkLimitApplies.Checked = False
        End If
        txtWageLimit.Text = CStr(My.Settings.LimitAmt)
        textNT1.Text = My.Settings.NTPT1
        textNT2.Text = My.Settings.NTPT2
        textNT3.Text = My.Settings.NTPT3
        textNT4.Text = My.Settings.NTPT4
        textNT5.Text = My.Settings.NTPT5
        textNT6.Text = My.Settings.NTPT6
        textNT7.Text = My.Settings.NTPT7
        textNT8.Text = My.Settings.NTPT8
        textSQLUserName.Text = My.Settings.SQLUserName
        textSQLPassword.Text = My.Settings.SQLUserPassword
        checkUseSQLAuthentication.Checked = My.Settings.chkUseSQLAuthentication

        ' Setting Checked above raises CheckedChanged only when the value actually changes, so the
        ' visibility rule is applied here directly as well.
        If checkUseSQLAuthentication.Checked = True Then
            textSQLUserName.Visible = True
            textSQLPassword.Visible = True
            labSQLAuthentication.Visible = True
            labSQLPassword.Visible = True
        Else
            textSQLUserName.Visible = False
            textSQLPassword.Visible = False
            labSQLAuthentication.Visible = False
            labSQLPassword.Visible = False
        End If

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim paramsFE As New Hashtable
        ' validate database number
        If textBoxDatabaseNo.Text <> "0" And textBoxDatabaseNo.Text <> "1" And textBoxDatabaseNo.Text <> "2" And textBoxDatabaseNo.Text <> "3" Then
            MessageBox.Show("Datbase Number must be 0,1,2,3")
            Exit Sub
        End If
        ' validate wage limits if limits apply
        If txtWageLimit.Text = "" Then
            txtWageLimit.Text = "0"
        End If
        ' The limit text is converted to a number below even when the limit box is unchecked, so
        ' text that is not a number stops the save here.
        If Not IsNumeric(txtWageLimit.Text) Then
            MessageBox.Show("Wage Limit must be a number.")
            Exit Sub
        End If
        ' For example, checked with "0" shows the message, while unchecked with "0" passes and
        ' stores 0.
        If chkLimitApplies.Checked = True And CDbl(txtWageLimit.Text) = 0 Then
            MessageBox.Show("If Limit is enabled, a Wage Limit must be provided.")
            Exit Sub
        End If
        ' validate non-taxable pay types
        Dim blnNonTaxBad As Boolean
        ' One flag collects single and double quotes from all eight boxes, so a hit in any box
        ' blocks the save. The message does not say which box.
        blnNonTaxBad = False
        If textNT1.Text.IndexOf("'") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT2.Text.IndexOf("'") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT3.Text.IndexOf("'") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT4.Text.IndexOf("'") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT5.Text.IndexOf("'") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT6.Text.IndexOf("'") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT7.Text.IndexOf("'") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT8.Text.IndexOf("'") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT1.Text.IndexOf("""") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT2.Text.IndexOf("""") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT3.Text.IndexOf("""") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT4.Text.IndexOf("""") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT5.Text.IndexOf("""") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT6.Text.IndexOf("""") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT7.Text.IndexOf("""") > -1 Then
            blnNonTaxBad = True
        End If
        If textNT8.Text.IndexOf("""") > -1 Then
            blnNonTaxBad = True
        End If
        If blnNonTaxBad = True Then
            MessageBox.Show("Invalid characters found in non-taxable pay types.  Please remove.")
            Exit Sub
        End If
        ' save settings
        My.Settings.FEUsername = textBoxFEUsername.Text
        My.Settings.FEPassword = textBoxFEPassword.Text
        My.Settings.DatabaseInstance = textBoxDatabaseInstance.Text
        My.Settings.Database = textBoxDatabase.Text
        My.Settings.DatabaseNo = textBoxDatabaseNo.Text
        My.Settings.FEIN = txtFEIN.Text
        My.Settings.UIAccount = txtUIAccount.Text
        If chkLimitApplies.Checked = True Then
            My.Settings.LimitApplies = "1"
        Else
            My.Settings.LimitApplies = "0"
        End If
        ' CInt rounds a fractional limit to the nearest even integer on a tie, so 1500.5 is stored
        ' as 1500 and 1501.5 as 1502. A number beyond the Int32 range throws here, after the
        ' earlier settings were assigned but before Save runs.
        My.Settings.LimitAmt = CInt(txtWageLimit.Text)
        My.Settings.NTPT1 = textNT1.Text
        My.Settings.NTPT2 = textNT2.Text
        My.Settings.NTPT3 = textNT3.Text
        My.Settings.NTPT4 = textNT4.Text
        My.Settings.NTPT5 = textNT5.Text
        My.Settings.NTPT6 = textNT6.Text
        My.Settings.NTPT7 = textNT7.Text
        My.Settings.NTPT8 = textNT8.Text
        ' When SQL authentication is off, the stored user name and password keep their earlier
        ' values, so checking the box again on the next load shows them.
        If checkUseSQLAuthentication.Checked = True Then
            My.Settings.SQLUserName = textSQLUserName.Text
            My.Settings.SQLUserPassword = textSQLPassword.Text
        End If
        My.Settings.chkUseSQLAuthentication = checkUseSQLAuthentication.Checked
        ' Until Save runs, the assignments above exist only in memory for this run.
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub btnTestFE_Click(sender As Object, e As EventArgs) Handles btnTestFE.Click
        Dim objFE As AFNDotNetAPI.FE_API
        ' connect to FE
        objFE = New AFNDotNetAPI.FE_API
        ' The test uses the unsaved values on screen, so it can pass before Ok is pressed.
        ' A database number that is not a number fails the test.
        If IsNumeric(textBoxDatabaseNo.Text) AndAlso objFE.Init("YOUR_FE_SERIAL_KEY", textBoxFEUsername.Text, textBoxFEPassword.Text, CInt(textBoxDatabaseNo.Text), "", AFNDotNetAPI.AppMode.amStandalone) Then
            MessageBox.Show("FE Connection Successful.")
        Else
            MessageBox.Show("FE Connection failed.")
        End If

    End Sub

    Private Sub btnTestSQL_Click(sender As Object, e As EventArgs) Handles btnTestSQL.Click
        ' create SQL connection object
        Dim connection As SqlClient.SqlConnection
        Try
            Dim strSQLConnect As String = ""
            ' Unchecked builds an integrated-security string; checked adds Uid and Pwd from the
            ' on-screen text. For example, database "Payroll" on instance "SRV1" unchecked gives
            ' "Initial Catalog=Payroll;Data Source=SRV1;Integrated Security=SSPI;".
            Select Case checkUseSQLAuthentication.Checked
                Case False
                    strSQLConnect = "Initial Catalog=" & textBoxDatabase.Text & ";Data Source=" & textBoxDatabaseInstance.Text & ";Integrated Security=SSPI;"
                Case True
                    strSQLConnect = "Initial Catalog=" & textBoxDatabase.Text & ";Data Source=" & textBoxDatabaseInstance.Text & ";Uid=" & textSQLUserName.Text & ";Pwd=" & textSQLPassword.Text & ";"
            End Select
            connection = New SqlClient.SqlConnection(strSQLConnect)
            ' Opening is the actual test. Any exception from the constructor or Open goes to
            ' Catch, which shows a generic failure without the exception text.
            connection.Open()
            connection.Close()
        Catch ex As Exception
            MessageBox.Show("SQL Database Connection failed.")
            Exit Sub
        End Try
        ' Reached only when both Open and Close completed without throwing.
        MessageBox.Show("SQL Database Connection Successful.")
    End Sub

    ''' <summary>
    ''' Same visibility rule as the block in the load handler, so a change to one should be made to
    ''' the other too.
    ''' </summary>
    Private Sub checkUseSQLAuthentication_CheckedChanged(sender As Object, e As EventArgs) Handles checkUseSQLAuthentication.CheckedChanged
        If checkUseSQLAuthentication.Checked = True Then
            textSQLUserName.Visible = True
            textSQLPassword.Visible = True
            labSQLAuthentication.Visible = True
            labSQLPassword.Visible = True
        Else
            textSQLUserName.Visible = False
            textSQLPassword.Visible = False
            labSQLAuthentication.Visible = False
            labSQLPassword.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Bound through Handles but has no statements, so entering the group box triggers no action.
    ''' </summary>
    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
