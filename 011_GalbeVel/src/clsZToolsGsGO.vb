''' <summary>
''' Z-Tools licences, kept by the licence server (table "ztoolslicense"). The licence server is not served here:
''' this class always refuses, and it binds no licence to a computer and frees none.
''' </summary>
Public Class clsZToolsGsGO

    ''' <summary>Whether a licence of argCustomer is bound to argComputer: always False here.</summary>
    Friend Function CheckforComputerName(ByVal argCustomer As String, ByVal argComputer As String, ByRef argRegCode As String) As Boolean
        Return False
    End Function

    ''' <summary>Sets the computer of the licence argCustomer/argRegCode ("" frees it): nothing is changed here.</summary>
    Friend Function UpdateZLicense(ByVal argCustomer As String, ByVal argRegCode As String, ByVal argComputer As String) As Boolean
        Return False
    End Function
End Class
