Namespace Cylaza.Sysatro.CAS.Domain
    ' The hospital's settings row.
    Public Class HospitalSettingsDto
        ' Base URL of the server that holds patient files.
        Public Property WebImagePath As String
    End Class
End Namespace
