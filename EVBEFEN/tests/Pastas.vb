''' <summary>Temp folders for the tests: the stand-in's data, the terminal's settings files.</summary>
Friend Module Pastas
    ''' <summary>A new, empty folder under the system's temp folder.</summary>
    Public Function NovaPasta() As String
        Dim p As String = IO.Path.Combine(IO.Path.GetTempPath(), "evb" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(p)
        Return p
    End Function
End Module
