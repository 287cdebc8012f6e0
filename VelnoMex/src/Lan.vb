''' <summary>
''' The UI language: Chinese when the UI culture is Chinese, else English.
''' </summary>
Public Class Lan
    Public ReadOnly Property Type As LanType
        Get
            If Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "zh" Then Return LanType.Chinese
            Return LanType.English
        End Get
    End Property
End Class
