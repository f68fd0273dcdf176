''' <summary>
''' Loads house1.sap into a house and checks its story count, wall count, wall types and wall
''' parameters.
''' </summary>
Public Class BuildTests
    Friend Shared Function DataFile(ByVal name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    <Fact>
    Public Sub AddModelReadsStoriesWallsAndParameters()
        Dim h As New house
        Assert.True(h.LoadfromSap(DataFile("house1.sap")))
        Assert.Equal(1, h.story)
        Assert.Equal(2, h.get_WallNo(1))
        Assert.Equal(1, h.getwalltype(1, 1))
        Assert.Equal(2, h.getwalltype(1, 2))
        ' Parameters are indexed by story, wall and parameter number, all counted from 1.
        Assert.Equal(5000.0!, h.getwallparameter(1, 1, 1))
        Assert.Equal(250.0!, h.getwallparameter(1, 2, 2))
        Assert.Equal(1.0!, h.getwallparameter(1, 2, 3))
    End Sub
End Class
