Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub T1_StartWithoutSettingsWritesHeaderAndShowsConfig()
        Start(Nothing)
        Assert.Equal("0,5,0", File.ReadAllText(SettingsFile))
        Assert.True(OnUi(Function() Config.Visible))
    End Sub
End Class
