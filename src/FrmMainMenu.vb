' Lets the user choose one of three ways to start: a plain photo-book mode, an electronic-delivery
' mode with a guideline version, or opening an existing file. The form reports the choice only by
' writing the shared values DN, DN_G, DN_P, PathName and Cxl before it closes itself. Mouse-enter
' handlers drive a help panel (the GBox title plus lblText) that describes whatever the pointer is
' over. The three combo boxes are chained: cbBunrui refills cbAN1, and each cbAN1 choice sets a
' default in cbAN2, so btnNew can read all three indices together.
Imports System.XML
Imports System.Windows.Forms

Public Class FrmMainMenu

    ''' <summary>
    ''' Setting cbBunrui.SelectedIndex first matters: when that index changes it raises
    ''' cbBunrui_SelectedIndexChanged, which fills cbAN1, so cbAN1 already has items when it is
    ''' indexed below.
    ''' </summary>
    Private Sub FrmMainMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & " - 編集モードメニュー"
        Me.GBox.Text = "工事写真モード"
        Me.lblText.Text = "写真帳を素早く簡単に作成することが出来ます。レイアウトの変更や写真の回転、図形の書き込みが可能です。"
        Me.cbBunrui.SelectedIndex = 0
        Me.cbAN1.SelectedIndex = 0
        Me.cbAN2.SelectedIndex = 0

        ' A non-empty DN means a mode has already been set, so the open-file option and the cancel
        ' button are hidden and the user can only start a new document from here.
        If DN <> "" Then
            Me.rbOpen.Visible = False
            Me.btnCxl.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Help text for the plain photo-book mode; its wording differs slightly from the text set at
    ''' load.
    ''' </summary>
    Private Sub rbNormal_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbNormal.MouseEnter
        Me.GBox.Text = "工事写真モード"
        Me.lblText.Text = "写真帳をかんたんに作成することができます。レイアウトの変更や写真の回転、図形の書き込みが可能です。"
    End Sub
    Private Sub rbElec_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbElec.MouseEnter
        Me.GBox.Text = "電子納品モード"
        Me.lblText.Text = "電子納品出力に対応できる写真帳を作成できます。写真の回転や書き込みなど写真データの編集はできません。"
    End Sub


    ''' <summary>
    ''' Turns the radio and combo selections into DN, DN_G and DN_P, or into PathName in the
    ''' open-file case, and then closes the form; it never touches Cxl.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        If rbNormal.Checked = True Then
            DN = " 【工事写真モード】"
        Else
            If rbElec.Checked = True Then
                DN = " 【電子納品モード】"
                ' cbBunrui picks the table and cbAN1 the entry. Category 1 gives codes ending in 電
                ' and any other non-zero index gives codes ending in 機, matching the 電気通信設備編 and
                ' 機械設備工事編 labels. Each code's numbers follow the era year and month in the
                ' matching cbAN1 label; for example, index 2 under category 0 is the 平成22年 9月
                ' guideline and gives "工事完成22.9". An index with no Case leaves DN_G as it was.
                If cbBunrui.SelectedIndex = 0 Then
                    Select Case cbAN1.SelectedIndex
                        Case 0
                            DN_G = "工事完成28.3"
                        Case 1
                            DN_G = "土木設計28.3"
                        Case 2
                            DN_G = "工事完成22.9"
                        Case 3
                            DN_G = "工事完成20.5"
                        Case 4
                            DN_G = "土木設計20.5"
                    End Select
                ElseIf cbBunrui.SelectedIndex = 1 Then
                    Select Case cbAN1.SelectedIndex
                        Case 0
                            DN_G = "工事完成28.3電"
                        Case 1
                            DN_G = "土木設計28.3電"
                        Case 2
                            DN_G = "工事完成22.9電"
                        Case 3
                            DN_G = "工事完成16.6電"
                        Case 4
                            DN_G = "土木設計22.9電"
                        Case 5
                            DN_G = "土木設計16.6電"
                    End Select
                Else
                    Select Case cbAN1.SelectedIndex
                        Case 0
                            DN_G = "工事完成28.3機"
                        Case 1
                            DN_G = "土木設計28.3機"
                        Case 2
                            DN_G = "工事完成24.12機"
                        Case 3
                            DN_G = "工事完成18.3機"
                        Case 4
                            DN_G = "土木設計24.12機"
                        Case 5
                            DN_G = "土木設計18.3機"
                    End Select
                End If
                ' cbAN2 is read on its own, but cbAN1's change handler has already moved it to a
                ' default. For example, category 1 with cbAN1 index 3 defaults cbAN2 to 4, giving
                ' DN_G "工事完成16.6電" and DN_P "デジタル16.6"; the user may still change cbAN2 before
                ' pressing the button.
                Select Case cbAN2.SelectedIndex
                    Case 0
                        DN_P = "デジタル28.3"
                    Case 1
                        DN_P = "デジタル22.9"
                    Case 2
                        DN_P = "デジタル20.5"
                    Case 3
                        DN_P = "デジタル18.1"
                    Case 4
                        DN_P = "デジタル16.6"
                End Select
            Else
                ' Reached when neither rbNormal nor rbElec is checked.
                With OpenFileDialog1
                    .Filter = FileFilter
                    ' On cancel the menu stays open and DN and PathName are left unchanged, so the
                    ' user can pick again.
                    If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
                    ' Opening a file always sets DN to the photo-book mode string here, and this
                    ' method does not inspect the chosen file.
                    DN = " 【工事写真モード】"
                    PathName = .FileName
                End With
            End If
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' The guideline group can be edited only in electronic-delivery mode, and btnNew reads its
    ''' combo values only when rbElec is checked.
    ''' </summary>
    Private Sub rbElec_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbElec.CheckedChanged
        If Me.rbElec.Checked = True Then
            Me.gbDN.Enabled = True
        Else
            Me.gbDN.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the help panel when the pointer is over the form background rather than over a
    ''' control.
    ''' </summary>
    Private Sub FrmMainMenu_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        Me.GBox.Text = ""
        Me.lblText.Text = ""

    End Sub

    ''' <summary>
    ''' Describes the action btnNew will take, with the wording chosen by whether rbOpen is checked.
    ''' </summary>
    Private Sub btnNew_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.MouseEnter
        Me.GBox.Text = "実行"
        If Me.rbOpen.Checked = False Then
            Me.lblText.Text = "選択した編集モードで新規作成します。"
        Else
            Me.lblText.Text = "作成済みのファイルを開きます。"
        End If
    End Sub

    Private Sub rbOpen_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOpen.MouseEnter
        Me.GBox.Text = "作成したファイルを開く"
        'メッセージ調整
        If Microsoft.VisualBasic.Left(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name, 2) = "サク" Then
            Me.lblText.Text = "サクサク！工事写真メーカーシリーズで作成した写真帳ファイル、電子納品ファイルを開きます。開いたファイル形式によって編集モードは自動的に切り替わります。"
        Else
            Me.lblText.Text = "かんたん商人 工事写真台帳で作成した写真帳ファイル、電子納品ファイルを開きます。開いたファイル形式によって編集モードは自動的に切り替わります。"
        End If
    End Sub

    ''' <summary>
    ''' The wording follows DN: when a mode is already set the label speaks of closing the menu,
    ''' otherwise of ending the application.
    ''' </summary>
    Private Sub btnCxl_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCxl.MouseEnter
        Me.GBox.Text = "キャンセル"
        If DN <> "" Then
            Me.lblText.Text = "編集モードメニューを閉じます。"
        Else
            Me.lblText.Text = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & "を終了します。"
        End If
    End Sub

    ''' <summary>
    ''' Cxl is the only signal of cancellation, and DN and the other shared values are left
    ''' unchanged.
    ''' </summary>
    Private Sub btnCxl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCxl.Click
        Cxl = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clearing cbAN1 resets its selection, and the final index assignment then raises
    ''' cbAN1_SelectedIndexChanged so that cbAN2 gets a default for the new list. The item order
    ''' must match the Select Case tables in btnNew, since only indices are used. Category 0 has
    ''' five entries and the others have six.
    ''' </summary>
    Private Sub cbBunrui_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBunrui.SelectedIndexChanged
        Me.cbAN1.Items.Clear()
        If Me.cbBunrui.SelectedIndex = 0 Then
            Me.cbAN1.Items.Add("工事完成図書の電子納品要領　 平成28年 3月")
            Me.cbAN1.Items.Add("土木設計業務等の電子納品要領　 平成28年 3月")
            Me.cbAN1.Items.Add("旧：工事完成図書の電子納品要領　 平成22年 9月")
            Me.cbAN1.Items.Add("旧：工事完成図書の電子納品要領(案)平成20年 5月")
            Me.cbAN1.Items.Add("旧：土木設計業務等の電子納品要領(案)平成20年 5月")
        ElseIf Me.cbBunrui.SelectedIndex = 1 Then
            Me.cbAN1.Items.Add("工事完成図書の電子納品要領　電気通信設備編 平成28年 3月")
            Me.cbAN1.Items.Add("土木設計業務等の電子納品要領　電気通信設備編 平成28年 3月")
            Me.cbAN1.Items.Add("旧：工事完成図書の電子納品要領　電気通信設備編 平成22年 9月")
            Me.cbAN1.Items.Add("旧：工事完成図書の電子納品要領(案)電気通信設備編 平成16年 6月")
            Me.cbAN1.Items.Add("旧：土木設計業務等の電子納品要領 電気通信設備編 平成22年 9月")
            Me.cbAN1.Items.Add("旧：土木設計業務等の電子納品要領(案)電気通信設備編 平成16年 6月")
        Else
            Me.cbAN1.Items.Add("工事完成図書の電子納品等要領　機械設備工事編 平成28年 3月")
            Me.cbAN1.Items.Add("土木設計業務等の電子納品要領　機械設備工事編 平成28年 3月")
            Me.cbAN1.Items.Add("旧：工事完成図書の電子納品等要領(案)機械設備工事編 平成24年12月")
            Me.cbAN1.Items.Add("旧：工事完成図書の電子納品要領(案)機械設備工事編 平成18年 3月")
            Me.cbAN1.Items.Add("旧：土木設計業務等の電子納品要領(案)機械設備工事編 平成24年12月")
            Me.cbAN1.Items.Add("旧：土木設計業務等の電子納品要領(案)機械設備工事編 平成18年 3月")
        End If
        Me.cbAN1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Sets cbAN2 to the usual photo-standard version for the chosen guideline; btnNew maps cbAN2
    ''' indices 0 to 4 to 28.3, 22.9, 20.5, 18.1 and 16.6.
    ''' </summary>
    Private Sub cbAN1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAN1.SelectedIndexChanged
        If Me.cbBunrui.SelectedIndex = 0 Then
            Select Case Me.cbAN1.SelectedIndex 'ありそうな組み合わせをデフォルトとした
                Case 0
                    Me.cbAN2.SelectedIndex = 0 '一般土木28.3
                Case 1
                    Me.cbAN2.SelectedIndex = 0 '設計土木28.3
                Case 2
                    Me.cbAN2.SelectedIndex = 1 '一般土木22.9
                Case 3
                    Me.cbAN2.SelectedIndex = 2 '一般土木20.5
                Case 4
                    Me.cbAN2.SelectedIndex = 2 '設計土木20.5
            End Select
        ElseIf Me.cbBunrui.SelectedIndex = 1 Then
            ' Electrical guidelines from 平成16年 pair with cbAN2 index 4 (16.6), and the 平成22年 ones
            ' pair with index 1 (22.9).
            Select Case Me.cbAN1.SelectedIndex
                Case 0
                    Me.cbAN2.SelectedIndex = 0
                Case 1
                    Me.cbAN2.SelectedIndex = 0
                Case 2
                    Me.cbAN2.SelectedIndex = 1
                Case 3
                    Me.cbAN2.SelectedIndex = 4
                Case 4
                    Me.cbAN2.SelectedIndex = 1
                Case 5
                    Me.cbAN2.SelectedIndex = 4
            End Select
        Else
            ' For mechanical guidelines, the 平成24年 ones default to index 1 (22.9) and the 平成18年
            ' ones to index 3 (18.1).
            Select Case Me.cbAN1.SelectedIndex
                Case 0
                    Me.cbAN2.SelectedIndex = 0
                Case 1
                    Me.cbAN2.SelectedIndex = 0
                Case 2
                    Me.cbAN2.SelectedIndex = 1
                Case 3
                    Me.cbAN2.SelectedIndex = 3
                Case 4
                    Me.cbAN2.SelectedIndex = 1
                Case 5
                    Me.cbAN2.SelectedIndex = 3
            End Select
        End If
    End Sub
End Class
