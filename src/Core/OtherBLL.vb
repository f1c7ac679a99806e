Namespace Cylaza.Sysatro.CAS.Core
    ' Page_Load of the Indent Transaction View creates these; the page calls nothing on them.

    Public Class ScheduleBLL
    End Class

    Public Class AppointmentBLL
    End Class

    Public Class DoctorBLL
    End Class

    Public Class SpecialityBLL
    End Class

    Public Class SalutationBLL
    End Class
End Namespace
