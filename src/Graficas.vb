' Picks rounded axis limits and tick spacing for charts, and maps values to colors along a
' gradient. LimGraf snaps a linear range to a multiple of a power of ten, then halves or doubles
' the step until there are 5 to 11 marks. LimGrafLog turns a positive range into whole decade
' exponents. ColorStructure keeps color stops and their relative positions in 1-based arrays;
' GetColor normalizes a value into 0..1 and blends the two stops around it. The shared factories
' build preset gradients and then copy the opacity into the instance, because the constructor
' leaves it at 255.
Imports System.Drawing

Public Module Graficas
    Private Function PointFXY(ByVal u As Double, ByVal v As Double) As PointF
        PointFXY.X = u
        PointFXY.Y = v
    End Function
    ''' <summary>
    ''' Both limits must be positive. They come back as decade exponents, with at least two decades.
    ''' Example: 150..350 gives Xmin 2 and Xmax 3, which is widened to 1..3, so Nx is 3.
    ''' </summary>
    Friend Sub LimGrafLog(ByRef Xmin As Double, ByRef Xmax As Double, ByRef Nx As Integer, ByRef Dx As Double)
        Xmax = CInt(Int(System.Math.Log10(Xmax)) + 1)
        Xmin = CInt(Int(System.Math.Log10(Xmin)))
        If Xmin = Xmax - 1 Then Xmin = Xmin - 1
        Nx = Xmax - Xmin + 1
        Dx = 1
    End Sub
    Friend Sub LimGraf(ByRef Xmin As Double, ByRef Xmax As Double, ByRef Na As Integer, ByRef Dx As Double)
        Dim a, b As Double
        Dim n As Integer
        a = System.Math.Abs(Xmax)
        b = System.Math.Abs(Xmin)
        ' Puts the larger magnitude in a; if both limits are zero, a becomes 1, which keeps Log
        ' away from zero.
        If b > a Then SwapS(a, b)
        If a = 0 Then a = b + 1
        ' The 0.3 offset drops to the lower power for values that begin with 1 or 2. Example: a=15
        ' gives n=0, but a=47 gives n=1.
        n = Int(System.Math.Log(a) / System.Math.Log(10) - 0.3)
        Xmax = Int(CSng(Xmax / 10 ^ n + 0.9999)) * CSng(10 ^ n)
        ' Int rounds toward negative infinity, so a negative minimum moves outward. Example:
        ' Xmin=-3 with n=1 becomes -10.
        Xmin = Int(CSng(Xmin / 10 ^ n)) * CSng(10 ^ n)
        'minimo intervalo graficable cuando se imprimen enteros
        Dx = CSng(10 ^ n)
        ' A range of zero width is widened by half a step on each side.
        If Xmax = Xmin Then
            Xmax = Xmin + Dx / 2
            Xmin = Xmin - Dx / 2
        End If
        ' Example 3..47: the limits become 0..50 with Dx 10, so Na=6 and the loop ends at once.
        ' Xmax is recomputed on each pass so it stays on the grid that starts at Xmin.
        Do
            Na = CShort(1.001 + (Xmax - Xmin) / Dx)
            Xmax = Xmin + (Na - 1) * Dx
            If Na >= 5 And Na <= 11 Then
                Exit Do
            ElseIf Na < 6 Then
                Dx = Dx / 2
            Else
                Dx = Dx * 2
            End If

        Loop
    End Sub
    Private Sub SwapS(ByRef X As Double, ByRef Y As Double)
        Dim Temp As Double
        Temp = X
        X = Y
        Y = Temp
    End Sub
End Module

<System.CLSCompliant(True)> Public Class ColorStructure
    Private MatColor() As System.Drawing.Color
    Private Zrel() As Double
    Private mvarOpacidad As Byte = 255
    ''' <summary>
    ''' Index 0 is unused. Entries 1 through UBound(newZrel) are copied, so newMat needs at least
    ''' that many entries.
    ''' </summary>
    Public Sub New(ByVal newMat() As Drawing.Color, ByVal newZrel() As Double)
        Dim i, j As Integer
        j = UBound(newZrel)
        ReDim MatColor(j)
        ReDim Zrel(j)
        For i = 1 To j
            MatColor(i) = newMat(i)
            Zrel(i) = newZrel(i)
        Next
    End Sub
    Public ReadOnly Property NumColores() As Integer
        Get
            If Zrel Is Nothing Then Return 0
            Return UBound(Zrel)
        End Get
    End Property
    Public Function GetColor(ByVal z As Double, ByVal Zmax As Double, ByVal Zmin As Double) As Drawing.Color
        Dim differencialR, differencialG, differencialB As Double
        Dim R, G, B As Byte
        Dim j As Integer
        Dim zrelativa As Double
        ' A range of zero width would make the division fail, so the first stop is returned
        ' instead.
        If Zmax = Zmin Then Return Me.MatColor(1)
        zrelativa = (z - Zmin) / (Zmax - Zmin)
        ' Values outside the range are clamped to the end stops. These keep their own alpha, while
        ' blended colors take mvarOpacidad.
        If zrelativa <= 0 Then
            Return Me.MatColor(1)
        ElseIf zrelativa >= 1 Then
            Return Me.MatColor(Me.NumColores)
        Else
            ' Stops are scanned in order, so Zrel must ascend. Example with the default preset,
            ' z=45 in 0..100: zrelativa is 0.45, which stops at j=4. Blending (0,128,64) toward
            ' (255,255,0) gives (128,192,32).
            For j = 2 To Me.NumColores
                If zrelativa <= Me.Zrel(j) Then Exit For
            Next
            differencialR = (CDbl(MatColor(j).R) - MatColor(j - 1).R) / (Zrel(j) - Zrel(j - 1))
            differencialG = (CDbl(MatColor(j).G) - MatColor(j - 1).G) / (Zrel(j) - Zrel(j - 1))
            differencialB = (CDbl(MatColor(j).B) - MatColor(j - 1).B) / (Zrel(j) - Zrel(j - 1))
            ' Assigning to Byte rounds the blended value. 127.5 becomes 128.
            R = MatColor(j - 1).R + differencialR * (zrelativa - Zrel(j - 1))
            G = MatColor(j - 1).G + differencialG * (zrelativa - Zrel(j - 1))
            B = MatColor(j - 1).B + differencialB * (zrelativa - Zrel(j - 1))
            Return System.Drawing.Color.FromArgb(Me.mvarOpacidad, R, G, B)
        End If
    End Function
    Public Shared Function DefaultStructure(Optional ByVal Opacity As Byte = 255) As ColorStructure
        Dim T As ColorStructure
        Dim MatColor(6) As System.Drawing.Color
        Dim Zrel(6) As Double
        Zrel(1) = 0
        Zrel(2) = 0.1
        Zrel(3) = 0.3
        Zrel(4) = 0.6
        Zrel(5) = 0.8
        Zrel(6) = 1
        MatColor(1) = Color.FromArgb(Opacity, 255, 255, 255)
        MatColor(2) = Color.FromArgb(Opacity, 0, 200, 200)
        MatColor(3) = Color.FromArgb(Opacity, 0, 128, 64)
        MatColor(4) = Color.FromArgb(Opacity, 255, 255, 0)
        MatColor(5) = Color.FromArgb(Opacity, 255, 128, 0)
        MatColor(6) = Color.FromArgb(Opacity, 255, 0, 0)
        T = New ColorStructure(MatColor, Zrel)
        T.mvarOpacidad = Opacity
        Return T
    End Function
    Public Shared Function CapraTopoStructure(Optional ByVal A As Byte = 128) As ColorStructure
        Dim T As ColorStructure
        Dim MatColor(2) As System.Drawing.Color
        Dim Zrel(2) As Double
        Zrel(1) = 0
        Zrel(2) = 1
        MatColor(1) = Color.FromArgb(A, 0, 0, 0)
        MatColor(2) = Color.FromArgb(A, 255, 255, 255)
        T = New ColorStructure(MatColor, Zrel)
        T.mvarOpacidad = A
        Return T
    End Function
    Public Shared Function RedBlueStructure(ByVal A As Byte) As ColorStructure
        Dim T As ColorStructure
        Dim MatColor(3) As System.Drawing.Color
        Dim Zrel(3) As Double
        Zrel(1) = 0
        Zrel(2) = 0.5
        Zrel(3) = 1
        MatColor(1) = Color.FromArgb(A, 255, 0, 0)
        MatColor(2) = Color.FromArgb(A, 255, 255, 255)
        MatColor(3) = Color.FromArgb(A, 0, 0, 255)
        T = New ColorStructure(MatColor, Zrel)
        T.mvarOpacidad = A
        Return T
    End Function
    Public Shared Function MicrozoningStructure(Optional ByVal opacity As Byte = 255) As ColorStructure
        Dim T As ColorStructure
        Dim MatColor(2) As System.Drawing.Color
        Dim Zrel(2) As Double
        Zrel(1) = 0
        Zrel(2) = 1
        MatColor(1) = Color.FromArgb(opacity, Color.Yellow.R, Color.Yellow.G, Color.Yellow.B)
        MatColor(2) = Color.FromArgb(opacity, Color.Red.R, Color.Red.G, Color.Red.B)
        T = New ColorStructure(MatColor, Zrel)
        T.mvarOpacidad = opacity
        Return T
    End Function
    ''' <summary>
    ''' Setting this rewrites the alpha of every stored stop and keeps each RGB value.
    ''' </summary>
    Public Property Opacidad() As Byte
        Get
            Return mvarOpacidad
        End Get
        Set(ByVal Value As Byte)
            mvarOpacidad = Value
            Dim i As Integer
            For i = 1 To UBound(MatColor)
                MatColor(i) = Color.FromArgb(Value, MatColor(i).R, MatColor(i).G, MatColor(i).B)
            Next
        End Set
    End Property
End Class
