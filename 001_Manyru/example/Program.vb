''' <summary>
''' Prints the line that Get_many builds from today's page.
''' </summary>
Module Program
    Sub Main()
        ' The line may hold Cyrillic whatever charset the locale names.
        Console.OutputEncoding = New Text.UTF8Encoding(False)
        Console.WriteLine(New Many_ru.Class_many().Get_many())
    End Sub
End Module
