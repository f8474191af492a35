''' <summary>
''' Install progress window; all its controls and layout come from InitializeComponent.
''' </summary>
Public Class Progress

End Class
