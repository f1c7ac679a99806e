Namespace Cylaza.Sysatro.CAS.Domain
    Public Class HospitalSettingsDto
        ''' <summary>Decimal places of inventory rates (the Rate column).</summary>
        Public Property HospitalInventoryDecimal As Integer
        ''' <summary>Decimal places of selling rates (the Selling Rate column).</summary>
        Public Property HospitalDecimal As Integer
    End Class
End Namespace
