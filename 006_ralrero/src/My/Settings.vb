' Mono zapisuje (przy zamknięciu programu i przy każdym My.Settings.Save) ustawienia, których program
' nie przypisał, jako puste wartości, i następny start czytałby np. pusty api_url: przed zapisem każde
' ustawienie dostaje swoją bieżącą wartość.
Namespace My
    Partial Public NotInheritable Class MySettings
        Private Sub MySettings_SettingsSaving(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each wartosc As Configuration.SettingsPropertyValue In PropertyValues
                wartosc.PropertyValue = wartosc.PropertyValue
            Next
        End Sub
    End Class
End Namespace
