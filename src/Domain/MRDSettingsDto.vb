Namespace Cylaza.Mediware.CAS.Domain
    Public Class MRDSettingsDto
        ''' <summary>A new requisition counts as chart out (Y) at once instead of pending (N).</summary>
        Public Property AutoChartout As Boolean
    End Class
End Namespace
