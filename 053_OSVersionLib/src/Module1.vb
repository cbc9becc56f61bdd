''' <summary>
''' Builds an OSVersionInfo for the running system, prints its version string, the four number
''' parts, architecture, platform, product type and name, then waits for Enter.
''' </summary>
Module Module1
    Sub Main()
        Dim v As New OSVersionInfo()
        Console.WriteLine(v.OSVersionNumberString)
        Console.WriteLine(v.Major)
        Console.WriteLine(v.Minor)
        Console.WriteLine(v.Build)
        Console.WriteLine(v.Revision)
        Console.WriteLine(v.Architecture.ToString())
        Console.WriteLine()
        Console.WriteLine(v.Platform.ToString())
        Console.WriteLine(v.ProductType.ToString())
        Console.WriteLine(v.OSVersionName)
        Console.ReadLine()
    End Sub

End Module
