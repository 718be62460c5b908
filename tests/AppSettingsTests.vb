''' <summary>
''' Round-trips clsAppSettings through its XML file. Any old file for the name is deleted, two
''' sections are written, and a second instance reads them back, so only what reached the file can
''' pass. Missing keys and sections give the caller's default, and section names keep the order they
''' were written in. GetAllSettings gives one row a key, holding its name and then its value as
''' text.
''' </summary>
Public Class AppSettingsTests
    <Fact>
    Public Sub SettingsAreSavedReadBackListedAndDeleted()
        Dim Settings As New FileCon.clsAppSettings("SettingsTest")
        If File.Exists(Settings.XMLFileName) Then File.Delete(Settings.XMLFileName)
        Settings = New FileCon.clsAppSettings("SettingsTest")
        Settings.SaveSettingStr("Move", "Input File", "rail.xml")
        Settings.SaveSettingInt("Move", "Low Unit Train FtCars", 60)
        Settings.SaveSettingInt("Batch", "Maximum Tons Per Car", 150)

        Dim Reread As New FileCon.clsAppSettings("SettingsTest")
        Assert.Equal("rail.xml", Reread.GetSettingStr("Move", "Input File", ""))
        Assert.Equal(60, Reread.GetSettingInt("Move", "Low Unit Train FtCars", 50))
        Assert.Equal(3000, Reread.GetSettingInt("Move", "Maximum Allowable Distance", 3000))
        Assert.Equal("none", Reread.GetSettingStr("Other", "Input File", "none"))
        Assert.Equal({"Move", "Batch"}, Reread.GetSectionNames())
        Dim All As String(,) = Reread.GetAllSettings("Move")
        Assert.Equal("Input File", All(0, 0))
        Assert.Equal("60", All(1, 1))

        Reread.DeleteKey("Move", "Input File")
        Assert.Equal("gone", Reread.GetSettingStr("Move", "Input File", "gone"))
        ' An empty key name removes the whole Batch section, as the fresh read on the next line
        ' shows.
        Reread.DeleteKey("Batch", "")
        Assert.Equal({"Move"}, New FileCon.clsAppSettings("SettingsTest").GetSectionNames())
    End Sub
End Class
