' Prints the colour of each value Z on the default scale between ZMIN and ZMAX, as A,R,G,B.
' dotnet run --project example -- ZMIN ZMAX Z1 Z2 ...
Module Program
    Sub Main(ByVal args() As String)
        Dim Zmin As Double = Val(args(0))
        Dim Zmax As Double = Val(args(1))
        Dim Escala As ColorStructure = ColorStructure.DefaultStructure()
        Dim i As Integer
        For i = 2 To UBound(args)
            Dim c As System.Drawing.Color = Escala.GetColor(Val(args(i)), Zmax, Zmin)
            Console.WriteLine(args(i) & ": " & c.A & "," & c.R & "," & c.G & "," & c.B)
        Next
    End Sub
End Module
