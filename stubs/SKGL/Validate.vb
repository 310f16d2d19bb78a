' Stand-in for the SKGL licence key library (not served here). It refuses every key, so the
' program always runs in trial mode; no key is made for it.
Namespace SKGL

    Public Class Validate
        Public Property secretPhase As String
        Public Property Key As String

        ''' <summary>Always False: no key passes this stand-in.</summary>
        Public ReadOnly Property IsValid As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

End Namespace
