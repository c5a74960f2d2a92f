Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Has no members; it adds nothing beyond what Object provides.
    ''' </summary>
    Public Class DoctorBLL
    End Class
End Namespace
