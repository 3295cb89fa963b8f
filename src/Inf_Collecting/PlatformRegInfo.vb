''' <summary>
''' Pairs a platform's adapter with its collector. ToString shows the description of
''' Collecte.Platform and throws when Collecte is Nothing.
''' </summary>
Public Structure PlatformRegInfo
    Public Adapter As IAdapter
    Public Sub New(Adapter As IAdapter, Collecte As INF_Collecte)
        Me.Adapter = Adapter
        Me.Collecte = Collecte
    End Sub
    Public Property Collecte As INF_Collecte
    Public Overrides Function ToString() As String
        Return Collecte.Platform.GetDescription
    End Function
End Structure
