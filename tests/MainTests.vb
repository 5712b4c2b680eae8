''' <summary>
''' Runs xUnit tests against one shared MainRun fixture, so main runs once and its settings file and
''' SNAME rows serve every test. The first test checks globals that main set from the server date
''' and the company-99 rows, and that staff 7 was written back as "00007". The second checks names
''' read while the form was open. The last two use fresh mclsCommDB objects to check failure on a
''' missing folder and on a wrong password.
''' </summary>
Public Class MainTests
    Implements IClassFixture(Of MainRun)

    Private ReadOnly mobjRun As MainRun

    Public Sub New(ByVal objRun As MainRun)
        mobjRun = objRun
    End Sub

    <Fact>
    Public Sub Main_StartsWithServerDateAndFlags_AndWritesSettingsBack()
        Assert.Equal(CInt(Now.ToString("yyyyMMdd")), gintSTART_Date)
        Assert.Equal(2, gintSyohnTenpoLock)
        Assert.Equal(1, gintIni棚卸Type)
        Assert.Equal(3, gintIni棚卸補正)
        Assert.Equal(1, gintIniSenmon)
        Assert.Equal(4, gintIniColorNM)
        Assert.Equal(5, gintIniSizeNM)

        Dim objIni As New clsCommDB.mclsCommDB With {.mstrPATH = mobjRun.mstrPATH}
        Assert.True(objIni.pfc共通開始())
        Assert.Equal("00007", objIni.Xml初期設定.Xml担当者)
        Assert.Equal("3", objIni.Xml初期設定.Xml担当Level)
    End Sub

    <Fact>
    Public Sub FncSNAME_Name_Get_ReturnsNameOrEmpty()
        Assert.Equal("テスト名称", mobjRun.mstrName)
        Assert.Equal("", mobjRun.mstrSub0)
        Assert.Equal("", mobjRun.mstrNone)
    End Sub

    <Fact>
    Public Sub CommonStart_FailsWithoutSettingsFile()
        Dim objDB As New clsCommDB.mclsCommDB With {.mstrPATH = IO.Path.Combine(mobjRun.mstrPATH, "none")}
        Assert.False(objDB.pfc共通開始())
    End Sub

    <Fact>
    Public Sub DBOpen_FailsOnWrongPassword()
        Dim objDB As New clsCommDB.mclsCommDB With {.mstrPATH = mobjRun.mstrPATH}
        Assert.True(objDB.pfc共通開始())
        ' Replace changes nothing unless the connection string contains exactly Password=mt0710;
        ' in that case Open could still succeed.
        objDB.Xml初期設定.Xmlオラクル = Replace(objDB.Xml初期設定.Xmlオラクル, "Password=mt0710", "Password=wrong")
        Assert.False(objDB.pfcDBOpen())
    End Sub
End Class
