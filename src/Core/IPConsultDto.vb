Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' An in-patient consultation. The page reads none of its details, so it carries none.
    ''' </summary>
    Public Class IPConsultDto
    End Class

End Namespace
