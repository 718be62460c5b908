''' <summary>
''' Input made through the program's own writers: a unit cost file of two railroads, and the
''' settings that point the forms at it.
''' </summary>
Module TestData
    Public Const Railroads As String = "AAA,BBB"

    Function MakeUnitCostFile(Optional ByVal Name As String = "units.xml") As String
        Dim FileName As String = Path.Combine(Directory.GetCurrentDirectory(), Name)
        If File.Exists(FileName) Then File.Delete(FileName)
        Dim Units As New AlleDex.UnitFactors(FileName, "test unit costs")
        For Each Railroad As String In Railroads.Split(","c)
            Dim E(973) As Double
            For i As Integer = 1 To 973
                E(i) = 1 + (i Mod 17) / 4 + If(Railroad = "BBB", 0.5, 0)
            Next
            Units.AddRailroadName(Railroad, Railroad & " Railway", "")
            Units.AddEData(E)
        Next
        Return FileName
    End Function

    ''' <summary>
    ''' Fresh MoveCost settings whose saved unit cost file is a new one. The forms read Worktable.CON
    ''' from the folder of the running program, here the test host's, so it is placed there too.
    ''' </summary>
    Function UseNewUnitCostFile() As FileCon.clsAppSettings
        Dim Worktable As String = Path.Combine(Application.StartupPath, "Worktable.CON")
        If Not File.Exists(Worktable) Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Worktable.CON"), Worktable)
        Dim Settings As New FileCon.clsAppSettings("MoveCost")
        If File.Exists(Settings.XMLFileName) Then File.Delete(Settings.XMLFileName)
        Settings = New FileCon.clsAppSettings("MoveCost")
        Dim FileName As String = MakeUnitCostFile()
        Settings.SaveSettingStr("MoveCost", "Input Directory", Path.GetDirectoryName(FileName) & "\")
        Settings.SaveSettingStr("MoveCost", "Input File", Path.GetFileName(FileName))
        Return Settings
    End Function
End Module
