Namespace Cylaza.Sysatro.CAS.Domain
    Public Class UserRightsDto
        ''' <summary>
        ''' Set by GetUserRightsByUniqueid: True when any matching user_right row exists.
        ''' </summary>
        Public Property Process As Boolean
    End Class
End Namespace
