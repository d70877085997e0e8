' フォームと MdlMain は状態を共有するので、テストは一つずつ走らせる
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>setup.ini の書き込みと読み込み（EnvPath は一時フォルダ）</summary>
Public Class SettingsTests

    Public Sub New()
        ' Each test gets a new random folder name under the temp path. The folder is not created
        ' here, so SetupIni_L first finds no setup.ini.
        EnvPath = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Cxl = False
    End Sub

    <Fact>
    Public Sub DefaultsWrittenByR_AreReadByL()
        SetupIni_R()
        ' After SetupIni_R writes the defaults, the fields are filled with other values, so the
        ' asserts prove SetupIni_L read them back from the file.
        D_Title = "" : D_CoverF = "" : D_FileName = False : D_Text1 = "x" : DenText(0) = 0 : D_TojiSM = 9
        SetupIni_L()
        Assert.False(Cxl)
        Assert.Equal("工事写真報告書", D_Title)
        Assert.Equal("ＭＳ ゴシック", D_CoverF)
        Assert.True(D_FileName)
        Assert.Equal("", D_Text1)
        Assert.Equal(13S, DenText(0))
        Assert.Equal(0S, D_TojiSM)
    End Sub

    <Fact>
    Public Sub ValuesSavedByS_ComeBackWithMultiLineCaptions()
        SetupIni_R()
        SetupIni_L()
        ' The two-line D_Text1 checks that line breaks survive the file. D_SText(23) and
        ' DenText(8) exercise late slots of those arrays.
        D_Title = "写真帳" : D_Text1 = "一行目" & vbNewLine & "二行目" : D_Text2 = "説明"
        D_SText(23) = "最後" : DenText(8) = 7 : D_TojiSM = 1 : W_Max = True
        SetupIni_S()
        ' Clearing every saved field before the reload means each assert can only pass through the
        ' file.
        D_Title = "" : D_Text1 = "" : D_Text2 = "" : D_SText(23) = "" : DenText(8) = 0 : D_TojiSM = 0 : W_Max = False
        SetupIni_L()
        Assert.False(Cxl)
        Assert.Equal("写真帳", D_Title)
        Assert.Equal("一行目" & vbNewLine & "二行目", D_Text1)
        Assert.Equal("説明", D_Text2)
        Assert.Equal("最後", D_SText(23))
        Assert.Equal(7S, DenText(8))
        Assert.Equal(1S, D_TojiSM)
        Assert.True(W_Max)
    End Sub

    <Fact>
    Public Sub MissingFileOrOtherVersion_SetsCxl()
        ' With no folder or file at EnvPath, SetupIni_L sets Cxl.
        SetupIni_L()
        Assert.True(Cxl)

        Cxl = False
        IO.Directory.CreateDirectory(EnvPath)
        ' A file whose first line is "7.0.0" is also refused with Cxl, so the first line is
        ' checked before any value is read.
        IO.File.WriteAllText(IO.Path.Combine(EnvPath, "setup.ini"), "7.0.0" & vbCrLf & "0" & vbCrLf)
        SetupIni_L()
        Assert.True(Cxl)
    End Sub

End Class
