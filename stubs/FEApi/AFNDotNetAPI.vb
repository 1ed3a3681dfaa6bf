' Stand-in for the FE payroll system's .NET API, which can't be had here: the sign-in part, with only
' the members that the program calls. Its data is the folder that the environment variable
' FE_API_DATA names: users.csv (lines user,password) and employees<N>.csv for database number N.
Namespace AFNDotNetAPI
    Public Enum AppMode
        amStandalone
    End Enum

    Public Class FE_API
        ''' <summary>The employees file of the signed-in database, read by PYDotNetAPI.CPYEmployees.Init.</summary>
        Public SessionContext As Object

        ''' <summary>
        ''' True when the user and password are listed in users.csv and the database number has its
        ''' employees file. The serial number and the other arguments are taken as the program gives them.
        ''' </summary>
        Public Function Init(serialNumber As String, userName As String, password As String, databaseNo As Integer, reserved As String, mode As AppMode) As Boolean
            Dim folder = Environment.GetEnvironmentVariable("FE_API_DATA")
            Dim employeesFile = Path.Combine(folder, "employees" & databaseNo & ".csv")
            If Not File.ReadAllLines(Path.Combine(folder, "users.csv")).Contains(userName & "," & password) OrElse Not File.Exists(employeesFile) Then
                Return False
            End If
            SessionContext = employeesFile
            Return True
        End Function
    End Class
End Namespace
