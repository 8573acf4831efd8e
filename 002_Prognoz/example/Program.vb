''' <summary>
''' PrognozExample.exe sity t1 t2 t3 t4: prints the forecast of the periods whose flag is True.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Console.WriteLine(New Prognoz.Class_prognoz().Get_prognoz(args(0), CBool(args(1)), CBool(args(2)), CBool(args(3)), CBool(args(4))))
    End Sub
End Module
