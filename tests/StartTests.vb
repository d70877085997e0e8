''' <summary>起動（Sub Main）：設定の初期化、メニュー、変更ダイアログ、保存、標準出力への引き渡し</summary>
Public Class StartTests

    ''' <summary>表示中のダイアログを操作する（ShowDialog の間に呼ばれる）</summary>
    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        ' Answer runs on Application.Idle while a modal dialog pumps messages. It handles only the
        ' first visible form, then exits, so each idle tick answers at most one dialog.
        For Each f As Form In Application.OpenForms
            If Not f.Visible Then Continue For
            If TypeOf f Is FrmMainMenu Then
                Dim m As FrmMainMenu = f
                m.rbElec.Checked = True
                m.cbAN2.SelectedIndex = 4
                ' D_Title is set before New so the test can later find its own title in the saved
                ' setup.ini.
                D_Title = "起動テスト"
                m.btnNew.PerformClick()
            ElseIf TypeOf f Is frmDenChange Then
                CType(f, frmDenChange).btnOK.PerformClick()
            End If
            Exit For
        Next
    End Sub

    <Fact>
    Public Sub ElecMode_GoesThroughTheDialog_SavesAndPrintsTheChoice()
        EnvPath = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        DN = "" : PathName = "" : Cxl = False
        Dim output As New IO.StringWriter
        Dim stdout = Console.Out
        ' Main reports its result on standard output. Console.Out is swapped for a StringWriter,
        ' and the Finally block restores it and removes the Idle handler, even if Main throws.
        Console.SetOut(output)
        AddHandler Application.Idle, AddressOf Answer
        Try
            MdlMain.Main()
        Finally
            RemoveHandler Application.Idle, AddressOf Answer
            Console.SetOut(stdout)
        End Try
        ' The printed line is DN, DN_G and DN_P joined by spaces, with a trailing space and a
        ' newline.
        Assert.Equal(" 【電子納品モード】 工事完成28.3 デジタル16.6 " & Environment.NewLine, output.ToString())
        Assert.Contains("起動テスト", IO.File.ReadAllText(IO.Path.Combine(EnvPath, "setup.ini")))
    End Sub

End Class
