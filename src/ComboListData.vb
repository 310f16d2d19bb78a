''' <summary>
''' Holds a display name and a Long ID for list entries. ToString returns the name so a list control
''' shows it, while ItemData carries the ID. The empty constructor starts with "" and 0.
''' </summary>
Public Class ComboListData
    Private sName As String
    Private iID As Long

    Sub New()
        sName = ""
        iID = 0
    End Sub

    Sub New(ByVal Name As String, ID As Long)
        sName = Name
        iID = ID
    End Sub

    Public Property Name As String
        Get
            Return sName
        End Get
        Set(ByVal value As String)
            sName = value
        End Set
    End Property

    Public Property ItemData As Long
        Get
            Return iID
        End Get
        Set(ByVal value As Long)
            iID = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return sName
    End Function
End Class
