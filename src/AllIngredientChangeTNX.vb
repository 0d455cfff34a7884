''' <summary>
''' Carries an old-to-new ingredient key swap, with its date, employee and company.
''' </summary>
Public Class AllIngredientChangeTNX
    Public OldIngredientKey As Integer
    Public NewIngredientKey As Integer
    Public TNXDate As String
    Public EmployeeKey As Integer
    Public CompanyKey As Integer
End Class
