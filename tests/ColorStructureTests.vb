''' <summary>
''' Checks the ColorStructure scales through GetColor, called as value, top, bottom: default
''' blending and end stops, a scale built from caller arrays, the ready-made scales, and the alpha
''' set by Opacidad.
''' </summary>
Public Class ColorStructureTests
    ''' <summary>
    ''' Only red, green and blue are compared, so alpha is left to the tests that check it; CInt
    ''' widens each byte so both sides are Integers.
    ''' </summary>
    Private Shared Sub AssertRGB(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer, ByVal c As Color)
        Assert.Equal(R, CInt(c.R))
        Assert.Equal(G, CInt(c.G))
        Assert.Equal(B, CInt(c.B))
    End Sub

    <Fact>
    Public Sub GetColorBlendsInsideASegment()
        AssertRGB(0, 164, 132, ColorStructure.DefaultStructure().GetColor(20, 100, 0))
    End Sub

    <Fact>
    Public Sub GetColorGivesEndStops()
        Dim T As ColorStructure = ColorStructure.DefaultStructure()
        AssertRGB(255, 255, 255, T.GetColor(-5, 100, 0))
        AssertRGB(255, 0, 0, T.GetColor(100, 100, 0))
        ' A zero span, with top equal to bottom, is expected to give the same white as a value
        ' below the scale.
        AssertRGB(255, 255, 255, T.GetColor(50, 3, 3))
    End Sub

    <Fact>
    Public Sub OwnStopsAreCountedAndBlended()
        Dim MatColor() As Color = {Color.Empty, Color.FromArgb(0, 0, 0), Color.FromArgb(100, 200, 50), Color.FromArgb(255, 255, 255)}
        Dim Zrel() As Double = {0, 0, 0.5, 1}
        Dim T As New ColorStructure(MatColor, Zrel)
        ' Four entries, with Color.Empty at index 0, are expected to count as three colours.
        Assert.Equal(3, T.NumColores)
        ' 2.5 on 0 to 10 is relative 0.25, halfway from black at 0 to (100,200,50) at 0.5, so each
        ' channel halves to 50,100,25.
        AssertRGB(50, 100, 25, T.GetColor(2.5, 10, 0))
    End Sub

    <Fact>
    Public Sub ReadyMadeScalesHaveTheirOwnColours()
        AssertRGB(255, 0, 0, ColorStructure.RedBlueStructure(255).GetColor(0, 1, 0))
        AssertRGB(0, 0, 255, ColorStructure.RedBlueStructure(255).GetColor(1, 1, 0))
        Assert.Equal(Color.FromArgb(128, 0, 0, 0), ColorStructure.CapraTopoStructure().GetColor(0, 1, 0))
        AssertRGB(255, 255, 255, ColorStructure.CapraTopoStructure().GetColor(1, 1, 0))
        AssertRGB(255, 255, 0, ColorStructure.MicrozoningStructure().GetColor(0, 1, 0))
        AssertRGB(255, 0, 0, ColorStructure.MicrozoningStructure().GetColor(1, 1, 0))
    End Sub

    <Fact>
    Public Sub OpacidadSetsTheAlphaOfTheScale()
        Dim T As ColorStructure = ColorStructure.DefaultStructure()
        T.Opacidad = 90
        Assert.Equal(90, CInt(T.Opacidad))
        Assert.Equal(90, CInt(T.GetColor(0, 1, 0).A))
        Assert.Equal(90, CInt(T.GetColor(1, 1, 0).A))
        Assert.Equal(90, CInt(T.GetColor(0.2, 1, 0).A))
    End Sub
End Class
