Namespace Cylaza.Mediware.CAS.Domain
    Public Class SettingsBLL
        Public Function GetHospitalSettings() As Cylaza.Mediware.CAS.Core.HospitalSettingsDto
            Dim dtblSettings As DataTable = DataAccess.GetDataTable("SELECT hs_centralhospital FROM hospital_settings")
            Dim objSettings As New Cylaza.Mediware.CAS.Core.HospitalSettingsDto
            objSettings.CentralHospital = dtblSettings.Rows.Count > 0 AndAlso CBool(dtblSettings.Rows(0)("hs_centralhospital"))
            Return objSettings
        End Function

        ''' <summary>The financial year runs from 1 April to 31 March and is named by the year it starts in.</summary>
        Public Function GetFinancialYear(ByVal dtDate As Date) As Integer
            Return If(dtDate.Month >= 4, dtDate.Year, dtDate.Year - 1)
        End Function
    End Class
End Namespace
