Imports System.IO

''' <summary>The root folder tree the programs expect, made fresh under the temp folder.</summary>
Public Module TestRoot

    ''' <summary>
    ''' Makes a new folder tree under the temp folder, with a random eight-character suffix so each
    ''' call gets its own, and returns its root path.
    ''' </summary>
    Public Function Make() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "suite_" & Guid.NewGuid().ToString("N").Substring(0, 8)).ToLower()
        For Each d As String In {"progra", "impostazioni", "driver", "custom", "custom/cemarmato", "Help", "Manuali", "videocorso", "temp", "macro_2d", "lavori/lav001"}
            Directory.CreateDirectory(Path.Combine(root, d))
        Next
        ' Points the settings at the lavori folder and its lav001 job, both created above.
        File.WriteAllText(Path.Combine(root, "impostazioni/dirlav"), root & "/lavori" & vbCrLf)
        File.WriteAllText(Path.Combine(root, "impostazioni/lavoro"), "lav001" & vbCrLf)
        ' The same release "19" that the tests pass to their program data.
        File.WriteAllText(Path.Combine(root, "impostazioni/release.txt"), "19" & vbCrLf)
        Return root
    End Function

End Module
