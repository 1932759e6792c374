Imports System.Configuration

Namespace Cylaza.Mediware.CAS.Domain

    Public Class SettingsBLL
        ''' <summary>The hospital's settings, from the application settings (AppointmentMode).</summary>
        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim settings As New HospitalSettingsDto
            Dim mode As HospitalSettingsDto.AppointmentModes
            ' A missing or unrecognised setting leaves the default FixedSlots. Enum.TryParse here
            ' is case-sensitive and also accepts a numeric string such as "1".
            If [Enum].TryParse(ConfigurationManager.AppSettings("AppointmentMode"), mode) Then settings.AppointmentMode = mode
            Return settings
        End Function
    End Class

End Namespace
