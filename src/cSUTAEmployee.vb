''' <summary>
''' One employee of the FE load, with the amounts that a report run gathers for it.
''' </summary>
Public Class cSUTAEmployee
    Public s_emp_id As String
    Public s_member_ssn As String
    Public s_SUTA As String
    Public s_member_firstname As String
    Public s_member_lastname As String
    Public s_member_gender As String
    Public m_amount_YTD As Decimal
    Public m_amount_month_1 As Decimal
    Public m_non_alloc_amount_1 As Decimal
End Class
