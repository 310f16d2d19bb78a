''' <summary>
''' Derives from ListView without adding any members, so it behaves exactly as its base control.
''' </summary>
Public Class ListViewExtended
    Inherits ListView
End Class
