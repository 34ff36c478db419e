Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>The hospital settings row.</summary>
    Public Class HospitalSettingsDto
        Public Property CentralHospital As Boolean
    End Class
End Namespace
