''' <summary>
''' DXClusterInfo holds per-cluster connection counters, spot totals and the time of the last valid
''' spot. DXClusterManager seeds a dictionary with five clusters, each keyed by its own Name. Every
''' counter starts at zero, LastValidSpot starts empty and Connected starts false.
''' </summary>
Public Class DXClusterInfo

    Public Property Name As String

    Public Property LastValidSpot As Date?

    Public Property ConnectionAttempts As Integer

    Public Property SuccessfulConnections As Integer

    Public Property FailedConnections As Integer

    Public Property TotalSpots As Integer

    Public Property Connected As Boolean

End Class

Public Class DXClusterManager
    Public ReadOnly Clusters As New Dictionary(Of String, DXClusterInfo)

    Public Sub New()
        Clusters.Add("VE7CC", New DXClusterInfo With {.Name = "VE7CC"})
        Clusters.Add("DXSpider", New DXClusterInfo With {.Name = "DXSpider"})
        Clusters.Add("EA7JXH", New DXClusterInfo With {.Name = "EA7JXH"})
        Clusters.Add("AR", New DXClusterInfo With {.Name = "AR"})
        Clusters.Add("HamServe", New DXClusterInfo With {.Name = "HamServe"})
    End Sub
End Class
