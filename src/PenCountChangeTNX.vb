''' <summary>
''' Assigns NewPenCount to one pen, with its date, employee and company.
''' </summary>
Public Class PenCountChangeTNX
    Public PenKey As Integer
    Public NewPenCount As Integer
    Public TNXDate As String
    Public EmployeeKey As Integer
    Public CompanyKey As Integer
End Class
