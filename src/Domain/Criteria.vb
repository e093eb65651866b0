Namespace Cylaza.Sysatro.CAS.Domain
    ' The filter that the BLLs' Retrieve takes; the page sets nothing on it.
    Public Class Criteria
    End Class
End Namespace
