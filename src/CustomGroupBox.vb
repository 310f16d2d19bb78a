''' <summary>
''' Derives from GroupBox without adding any members, so it behaves exactly as its base control.
''' </summary>
Public Class CustomGroupBox
    Inherits GroupBox
End Class
