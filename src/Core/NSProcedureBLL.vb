Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Declares no members, so it only names the type here.
    ''' </summary>
    Public Class NSProcedureBLL
    End Class
End Namespace
