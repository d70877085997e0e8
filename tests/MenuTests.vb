''' <summary>編集モードメニュー（FrmMainMenu）の各ジョブと、それを支える規則</summary>
Public Class MenuTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so resetting the shared DN, DN_G, DN_P and Cxl
    ''' here keeps every test free of state left by the last one.
    ''' </summary>
    Public Sub New()
        DN = "" : DN_G = "" : DN_P = "" : Cxl = False
    End Sub

    Private Function Shown() As FrmMainMenu
        Dim f As New FrmMainMenu
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub NormalMode_SetsDN_AndCloses()
        Dim f = Shown()
        f.rbNormal.Checked = True
        f.btnNew.PerformClick()
        Assert.Equal(" 【工事写真モード】", DN)
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Public Sub ElecMode_SetsCodesFromTheThreeLists()
        Dim f = Shown()
        f.rbElec.Checked = True
        f.cbBunrui.SelectedIndex = 1
        ' Under category 1, guideline index 3 pulls cbAN2 to index 4. OK then builds "工事完成16.6電"
        ' and "デジタル16.6" from these selections.
        f.cbAN1.SelectedIndex = 3
        Assert.Equal(4, f.cbAN2.SelectedIndex)   '平成16年 6月の基準が選ばれる
        f.btnNew.PerformClick()
        Assert.Equal(" 【電子納品モード】", DN)
        Assert.Equal("工事完成16.6電", DN_G)
        Assert.Equal("デジタル16.6", DN_P)
    End Sub

    <Fact>
    Public Sub Cancel_SetsCxl()
        Dim f = Shown()
        f.btnCxl.PerformClick()
        Assert.True(Cxl)
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Public Sub Load_ShowsAssemblyName_AndHidesOpenAndCancelWhileDNHoldsAMode()
        Dim f = Shown()
        ' The caption is the assembly name plus a fixed suffix, so renaming the assembly changes
        ' the expected text.
        Assert.Equal(GetType(FrmMainMenu).Assembly.GetName().Name & " - 編集モードメニュー", f.Text)
        Assert.True(f.rbOpen.Visible)
        Assert.True(f.btnCxl.Visible)
        f.Close()

        ' Once DN holds a mode, a new menu hides rbOpen and btnCxl. The earlier form is closed
        ' first, so only one menu is live.
        DN = " 【工事写真モード】"
        f = Shown()
        Assert.False(f.rbOpen.Visible)
        Assert.False(f.btnCxl.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub CategoryChange_RebuildsGuidelines_AndUserMayChangeTheStandard()
        Dim f = Shown()
        f.rbElec.Checked = True
        Assert.Equal(5, f.cbAN1.Items.Count)
        f.cbBunrui.SelectedIndex = 2
        ' Category 2 rebuilds cbAN1 from 5 items to 6 and resets the selection to its first entry.
        Assert.Equal(6, f.cbAN1.Items.Count)
        Assert.Equal(0, f.cbAN1.SelectedIndex)
        Assert.Equal("工事完成図書の電子納品等要領　機械設備工事編 平成28年 3月", f.cbAN1.Text)
        f.cbAN1.SelectedIndex = 5
        Assert.Equal(3, f.cbAN2.SelectedIndex)   '平成18年 1月
        ' Overriding the proposed standard with index 1 shows that DN_P follows cbAN2, giving
        ' "デジタル22.9", while DN_G still follows the guideline.
        f.cbAN2.SelectedIndex = 1
        f.btnNew.PerformClick()
        Assert.Equal("土木設計18.3機", DN_G)
        Assert.Equal("デジタル22.9", DN_P)
    End Sub

    <Fact>
    Public Sub GuidelineGroup_IsEnabledOnlyWhileElecIsChecked()
        Dim f = Shown()
        ' gbDN tracks rbElec: it is disabled at start, enabled when rbElec is checked, and
        ' disabled again when another radio button takes the check.
        Assert.False(f.gbDN.Enabled)
        f.rbElec.Checked = True
        Assert.True(f.gbDN.Enabled)
        f.rbOpen.Checked = True
        Assert.False(f.gbDN.Enabled)
        f.Close()
    End Sub

End Class
