''' <summary>
''' Links a message, equipment and employee to a ReadTime string; unlike the other records here, it
''' has no CompanyKey.
''' </summary>
Public Class MessageReadHistoryTNX
    Public MessageKey As Integer
    Public EquipmentKey As Integer
    Public EmployeeKey As Integer
    Public ReadTime As String
End Class
