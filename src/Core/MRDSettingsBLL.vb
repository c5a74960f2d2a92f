Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    Public Class MRDSettingsBLL
        Public Function GetMRDSettngs() As MRDSettingsDto
            Dim settings As New MRDSettingsDto
            Dim dt As DataTable = DataAccess.GetDataTable("SELECT autochartout FROM mrd_settings")
            ' With no settings row, AutoChartout keeps its default of False; only the first row is
            ' read if there are several.
            If dt.Rows.Count > 0 Then
                settings.AutoChartout = dt.Rows(0).Item("autochartout")
            End If
            Return settings
        End Function
    End Class
End Namespace
