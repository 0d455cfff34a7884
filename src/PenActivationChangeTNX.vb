''' <summary>
''' Sets one pen's Active flag, which is False on a new instance, with date, employee and company.
''' </summary>
Public Class PenActivationChangeTNX
    Public PenKey As Integer
    Public Active As Boolean
    Public TNXDate As String
    Public EmployeeKey As Integer
    Public CompanyKey As Integer
End Class
