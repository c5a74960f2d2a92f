Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Declares no members, so its instances carry no data.
    ''' </summary>
    Public Class DoctorDto
    End Class
End Namespace
