''' <summary>
''' Splash window; all its controls and layout come from InitializeComponent.
''' </summary>
Public Class Start

End Class
