''' <summary>電子納品の要領、基準の変更ダイアログ（frmDenChange）</summary>
Public Class DenChangeTests

    ''' <summary>
    ''' Shown stores the codes in the shared DN_G and DN_P before the form is built, so the dialog's
    ''' first selection comes from them. It uses Show rather than ShowDialog so the test can set
    ''' controls and click buttons.
    ''' </summary>
    Private Function Shown(ByVal g As String, ByVal p As String) As frmDenChange
        DN_G = g : DN_P = p
        Dim f As New frmDenChange
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub OpensOnStoredCodes_AndOkKeepsThem()
        ' With these two codes the category and guideline both open at index 0, but the standard
        ' opens at index 4, so the standard is matched on its own.
        Dim f = Shown("工事完成28.3", "デジタル16.6")
        Assert.Equal(0, f.cbBunrui.SelectedIndex)
        Assert.Equal(0, f.cbAN1.SelectedIndex)
        Assert.Equal(4, f.cbAN2.SelectedIndex)
        f.btnOK.PerformClick()
        Assert.Equal("工事完成28.3", DN_G)
        Assert.Equal("デジタル16.6", DN_P)
    End Sub

    <Fact>
    Public Sub OkAfterAChange_WritesNewCodes()
        Dim f = Shown("工事完成28.3", "デジタル28.3")
        f.cbBunrui.SelectedIndex = 2
        f.cbAN1.SelectedIndex = 2
        ' Choosing category 2 and guideline 2 makes the form propose standard index 3 by itself,
        ' before OK is pressed.
        Assert.Equal(3, f.cbAN2.SelectedIndex)   '平成18年 1月を提案
        f.btnOK.PerformClick()
        Assert.Equal("工事完成18.3機", DN_G)
        Assert.Equal("デジタル18.1", DN_P)
    End Sub

    <Fact>
    Public Sub Cancel_LeavesCodes()
        Dim f = Shown("工事完成22.9電", "デジタル22.9")
        Assert.Equal(1, f.cbBunrui.SelectedIndex)
        Assert.Equal(1, f.cbAN1.SelectedIndex)
        ' This category change must not reach DN_G or DN_P, because only OK writes them back.
        f.cbBunrui.SelectedIndex = 0
        f.btnCxl.PerformClick()
        Assert.Equal("工事完成22.9電", DN_G)
        Assert.Equal("デジタル22.9", DN_P)
    End Sub

    <Fact>
    Public Sub DesignCode_OffersOnlyItsFamilysEditions()
        Dim f = Shown("土木設計28.3", "デジタル28.3")
        ' A design code limits cbAN1 to two editions of its own family. Picking the older one
        ' moves cbAN2 to index 2, so both written codes end in "20.5".
        Assert.Equal(2, f.cbAN1.Items.Count)
        Assert.Equal("旧：土木設計業務等の電子納品要領(案)平成20年 5月", f.cbAN1.Items(1))
        f.cbAN1.SelectedIndex = 1
        Assert.Equal(2, f.cbAN2.SelectedIndex)   '平成20年 5月
        f.btnOK.PerformClick()
        Assert.Equal("土木設計20.5", DN_G)
        Assert.Equal("デジタル20.5", DN_P)
    End Sub

End Class
