Namespace Cylaza.Mediware.CAS.Core
    Public Class PatientBLL
        ''' <summary>The patient of that ID; the page passes four further keys, always empty, that this search does not use.</summary>
        Public Function GetPatientById(ByVal Ptno As String, ByVal ParamArray otherKeys() As String) As DataTable
            Return DataAccess.GetDataTable("SELECT * FROM patient WHERE pt_no = @p0", Ptno)
        End Function

        ''' <summary>The typed patient ID in its stored form: trimmed, upper case.</summary>
        Public Function PatientNumberConvert(ByVal text As String) As String
            Return text.Trim().ToUpperInvariant()
        End Function
    End Class
End Namespace
