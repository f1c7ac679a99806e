Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>Created by Page_Load of the Indent Transaction View; the page calls nothing on it.</summary>
    Public Class Criteria
    End Class
End Namespace
