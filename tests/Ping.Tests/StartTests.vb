Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub T1_StartWithoutSettingsWritesHeaderAndShowsConfig()
        Start()
        ' With no settings file, starting writes the header "0,5,0".
        Assert.Equal("0,5,0", File.ReadAllText(SettingsFile))
        Assert.True(OnUi(Function() Config.Visible))
    End Sub

    <Fact>
    Public Sub T1_EntriesLoadIntoConfigAndConfigOnOpenHidesIt()
        Start("0,5,1,0,0,700,400", Entry(1, "local", "127.0.0.1"), Entry(0, "off", "10.77.0.3", "255.255.255.0", "aa:bb:cc:dd:ee:ff", "3390", "7"))
        Assert.Equal({",1,local,127.0.0.1,255.255.255.255,,3389,,9,", ",2,off,10.77.0.3,255.255.255.0,aa:bb:cc:dd:ee:ff,3390,,7,"}, Rows())
        Assert.False(OnUi(Function() Config.Visible))
    End Sub
End Class
