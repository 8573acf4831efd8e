''' <summary>
''' Prints the line that Get_many builds from today's page.
''' </summary>
Module Program
    Sub Main()
        Console.WriteLine(New Many_ru.Class_many().Get_many())
    End Sub
End Module
