' Stand-in for the FE payroll system's .NET API, which can't be had here: the employee part, with
' only the members that the program calls. Employees are the lines USERDEFINEDID,EMPLOYEESSN,SUTA of
' the employees file that AFNDotNetAPI.FE_API.Init signed in to, in the file's order.
Namespace PYDotNetAPI
    Public Enum EPYEMPLOYEESFields
        PYEMPLOYEES_fld_USERDEFINEDID
        PYEMPLOYEES_fld_EMPLOYEESSN
        PYEMPLOYEES_fld_SUTA
    End Enum

    Public Class CPYEmployee
        Friend Fields As String()

        ''' <summary>The text of one field, in the order of the employees file's columns.</summary>
        Public ReadOnly Property Item(field As EPYEMPLOYEESFields) As String
            Get
                Return Fields(field)
            End Get
        End Property

        Public Sub CloseDown()
        End Sub
    End Class

    Public Class CPYEmployees
        Private employees As New List(Of CPYEmployee)

        Public Sub Init(sessionContext As Object)
            For Each line In File.ReadAllLines(sessionContext)
                employees.Add(New CPYEmployee With {.Fields = line.Split(","c)})
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of CPYEmployee)
            Return employees.GetEnumerator()
        End Function

        Public Sub CloseDown()
            employees.Clear()
        End Sub
    End Class
End Namespace
