Public Class DecodingActivity
    Inherits WordlistActivity

    Public Sub New()
        MyBase.New()
        MyBase.ActivityName = "Decoding"
        MyBase.TitleText = "Decoding"
    End Sub

    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)
    End Sub

    Public Overrides Sub RunTests()
        Me.TestProperties(Me)
    End Sub
End Class
