' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the handheld's on-screen keyboard (a device).
' Nothing is drawn: Enabled only records whether the keyboard would be shown.
Namespace Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Public Property Enabled As Boolean
    End Class

End Namespace
