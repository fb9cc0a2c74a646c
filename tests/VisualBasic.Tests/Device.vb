Imports System.IO

' Test helpers: a fresh DEVICE_DIR for the device stand-ins.
Module Device

    ' Points DEVICE_DIR at a new empty folder and returns it.
    Public Function NewDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "device-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Environment.SetEnvironmentVariable("DEVICE_DIR", dir)
        Return dir
    End Function

    ' Writes DEVICE_DIR/name with the given lines.
    Public Sub Write(ByVal dir As String, ByVal name As String, ByVal ParamArray lines() As String)
        File.WriteAllLines(Path.Combine(dir, name), lines)
    End Sub
End Module
