Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>One chart requisition: a ward's request to the records department for a patient's chart.</summary>
    Public Class NSChartRequistionDto
        Public Property CRSLNO As Integer
        Public Property PTNO As String
        Public Property CRCDESC As String
        Public Property CRCCANCEL As String
        Public Property USCODE As String
        Public Property CRDDATE As DateTime
        Public Property CRCREQBY As String
        Public Property CRCCHATOUTSTATUS As String
        Public Property OUCODE As String
        Public Property CRCMHCODE As String
    End Class
End Namespace
