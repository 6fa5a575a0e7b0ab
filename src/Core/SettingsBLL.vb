Imports Cylaza.Sysatro.CAS.Domain

Namespace Cylaza.Sysatro.CAS.Core
    Public Class SettingsBLL
        Public Function GetHospitalSettings() As HospitalSettingsDto
            ' Without ORDER BY, if several settings rows exist, whichever row the database returns
            ' first is used.
            Dim dt As DataTable = GetDataTable("SELECT webimagepath FROM hospitalsettings LIMIT 1")
            Dim dto As New HospitalSettingsDto()
            ' With no row, WebImagePath stays Nothing; a NULL column becomes an empty string
            ' through Convert.ToString.
            If dt.Rows.Count > 0 Then
                dto.WebImagePath = Convert.ToString(dt.Rows(0)("webimagepath"))
            End If
            Return dto
        End Function
    End Class
End Namespace
