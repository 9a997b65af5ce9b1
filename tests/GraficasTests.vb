''' <summary>
''' Checks Graficas.LimGraf, which widens axis limits to whole ticks and returns tick count and
''' step, and LimGrafLog, whose results are expected in decades with a step of 1.
''' </summary>
Public Class GraficasTests
    ''' <summary>
    ''' LimGraf writes the new limits back into Xmin and Xmax; these and Dx are compared to six
    ''' decimal places.
    ''' </summary>
    Private Shared Sub CheckLimGraf(ByVal Xmin As Double, ByVal Xmax As Double, ByVal ExpMin As Double, ByVal ExpMax As Double, ByVal ExpNa As Integer, ByVal ExpDx As Double)
        Dim Na As Integer
        Dim Dx As Double
        Graficas.LimGraf(Xmin, Xmax, Na, Dx)
        Assert.Equal(ExpMin, Xmin, 6)
        Assert.Equal(ExpMax, Xmax, 6)
        Assert.Equal(ExpNa, Na)
        Assert.Equal(ExpDx, Dx, 6)
    End Sub

    <Fact>
    Public Sub LimGrafRoundsToTicks()
        ' 0 to 73 widens to 0 to 80 in steps of 10, which is nine ticks: 0, 10, ..., 80.
        CheckLimGraf(0, 73, 0, 80, 9, 10)
    End Sub

    ' Too many ticks (Dx doubles), a zero span (Dx halves), both limits zero, negative limits (swap).
    <Theory>
    <InlineData(0, 150, 0, 160, 9, 20)>
    <InlineData(7, 7, 6.5, 7.5, 5, 0.25)>
    <InlineData(0, 0, -0.05, 0.05, 5, 0.025)>
    <InlineData(-73, -10, -80, -10, 8, 10)>
    Public Sub LimGrafBranches(ByVal Xmin As Double, ByVal Xmax As Double, ByVal ExpMin As Double, ByVal ExpMax As Double, ByVal ExpNa As Integer, ByVal ExpDx As Double)
        CheckLimGraf(Xmin, Xmax, ExpMin, ExpMax, ExpNa, ExpDx)
    End Sub

    ' The comment's example, then limits one decade apart.
    <Theory>
    <InlineData(5, 3000, 0, 4, 5)>
    <InlineData(20, 50, 0, 2, 3)>
    Public Sub LimGrafLogGivesDecades(ByVal Xmin As Double, ByVal Xmax As Double, ByVal ExpMin As Double, ByVal ExpMax As Double, ByVal ExpNx As Integer)
        Dim Nx As Integer
        Dim Dx As Double
        ' In both rows Nx is one more than the returned Xmax minus Xmin, 4-0+1=5 and 2-0+1=3,
        ' compared exactly.
        Graficas.LimGrafLog(Xmin, Xmax, Nx, Dx)
        Assert.Equal(ExpMin, Xmin)
        Assert.Equal(ExpMax, Xmax)
        Assert.Equal(ExpNx, Nx)
        Assert.Equal(1.0, Dx)
    End Sub
End Class
