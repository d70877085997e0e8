''' <summary>
''' Lets the user change the delivery-guideline codes held in DN_G and DN_P through three combo
''' boxes. On load, the last character of DN_G picks the category, the category handler fills cbAN1
''' for DN_G's family (first character "工" or otherwise), and the cbAN1 handler suggests a cbAN2
''' entry. OK maps the selections back to code strings and writes DN_G and DN_P, while Cancel writes
''' nothing. DN_G's first character is read but never changed, so the family stays fixed.
''' </summary>
Public Class frmDenChange

    ''' <summary>
    ''' Order matters. When its index changes, cbBunrui raises its handler, which rebuilds cbAN1 and
    ''' selects item 0. Setting cbAN1 then reruns the cbAN2 pairing. cbAN2 is set last so the stored
    ''' DN_P wins over that pairing.
    ''' </summary>
    Private Sub frmDenChange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '分類
        If Strings.Right(DN_G, 1) = "電" Then
            cbBunrui.SelectedIndex = 1
        ElseIf Strings.Right(DN_G, 1) = "機" Then
            cbBunrui.SelectedIndex = 2
        Else
            cbBunrui.SelectedIndex = 0
        End If
        'AN1
        Select Case DN_G
            Case "工事完成28.3"
                cbAN1.SelectedIndex = 0
            Case "土木設計28.3"
                cbAN1.SelectedIndex = 0
            Case "工事完成28.3電"
                cbAN1.SelectedIndex = 0
            Case "土木設計28.3電"
                cbAN1.SelectedIndex = 0
            Case "工事完成28.3機"
                cbAN1.SelectedIndex = 0
            Case "土木設計28.3機"
                cbAN1.SelectedIndex = 0

            Case "工事完成22.9"
                cbAN1.SelectedIndex = 1
            Case "工事完成20.5"
                cbAN1.SelectedIndex = 2
            Case "土木設計20.5"
                cbAN1.SelectedIndex = 1
            Case "工事完成22.9電"
                cbAN1.SelectedIndex = 1
            Case "工事完成16.6電"
                cbAN1.SelectedIndex = 2
            Case "土木設計22.9電"
                cbAN1.SelectedIndex = 1
            Case "土木設計16.6電"
                cbAN1.SelectedIndex = 2
            Case "工事完成18.3機"
                cbAN1.SelectedIndex = 2
            Case "土木設計18.3機"
                cbAN1.SelectedIndex = 2
            Case "工事完成24.12機"
                cbAN1.SelectedIndex = 1
            Case "土木設計24.12機"
                cbAN1.SelectedIndex = 1
        End Select
        'AN2
        Select Case DN_P
            Case "デジタル28.3"
                cbAN2.SelectedIndex = 0
            Case "デジタル22.9"
                cbAN2.SelectedIndex = 1
            Case "デジタル20.5"
                cbAN2.SelectedIndex = 2
            Case "デジタル18.1"
                cbAN2.SelectedIndex = 3
            Case "デジタル16.6"
                cbAN2.SelectedIndex = 4
        End Select

    End Sub

    ''' <summary>
    ''' The general design family gets two entries and every other combination three. btnOK_Click
    ''' and cbAN1_SelectedIndexChanged depend on this exact order.
    ''' </summary>
    Private Sub cbBunrui_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBunrui.SelectedIndexChanged

        ' Clearing first stops the list from growing on each category change.
        cbAN1.Items.Clear()

        If Strings.Left(DN_G, 1) = "工" Then

            If cbBunrui.SelectedIndex = 0 Then   '一般土木
                cbAN1.Items.Add("工事完成図書の電子納品要領　 平成28年 3月")
                cbAN1.Items.Add("旧：工事完成図書の電子納品要領　 平成22年 9月")
                cbAN1.Items.Add("旧：工事完成図書の電子納品要領(案)平成20年 5月")
            ElseIf cbBunrui.SelectedIndex = 1 Then '電気通信設備工事
                cbAN1.Items.Add("工事完成図書の電子納品要領　電気通信設備編 平成28年 3月")
                cbAN1.Items.Add("旧：工事完成図書の電子納品要領　電気通信設備編 平成22年 9月")
                cbAN1.Items.Add("旧：工事完成図書の電子納品要領(案)電気通信設備編 平成16年 6月")
            Else    '機械設備工事
                cbAN1.Items.Add("工事完成図書の電子納品等要領　機械設備工事編 平成28年 3月")
                cbAN1.Items.Add("旧：工事完成図書の電子納品等要領(案)機械設備工事編 平成24年12月")
                cbAN1.Items.Add("旧：工事完成図書の電子納品要領(案)機械設備工事編 平成18年 3月")
            End If

        Else

            If cbBunrui.SelectedIndex = 0 Then   '一般土木
                cbAN1.Items.Add("土木設計業務等の電子納品要領　 平成28年 3月")
                cbAN1.Items.Add("旧：土木設計業務等の電子納品要領(案)平成20年 5月")
            ElseIf cbBunrui.SelectedIndex = 1 Then '電気通信設備工事
                cbAN1.Items.Add("土木設計業務等の電子納品要領　電気通信設備編 平成28年 3月")
                cbAN1.Items.Add("旧：土木設計業務等の電子納品要領 電気通信設備編 平成22年 9月")
                cbAN1.Items.Add("旧：土木設計業務等の電子納品要領(案)電気通信設備編 平成16年 6月")
            Else    '機械設備工事
                cbAN1.Items.Add("土木設計業務等の電子納品要領　機械設備工事編 平成28年 3月")
                cbAN1.Items.Add("旧：土木設計業務等の電子納品要領(案)機械設備工事編 平成24年12月")
                cbAN1.Items.Add("旧：土木設計業務等の電子納品要領(案)機械設備工事編 平成18年 3月")
            End If

        End If

        ' This raises cbAN1_SelectedIndexChanged, so cbAN2 resets to the pairing for the newest
        ' entry.
        cbAN1.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Closes with DN_G and DN_P untouched.
    ''' </summary>
    Private Sub btnCxl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCxl.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' This reverses the load mapping. For example, family "工", category 2 and cbAN1 position 1
    ''' give "工事完成24.12機". With no cbAN1 selection (index -1), no case matches and DN_G keeps its
    ''' old value.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If Strings.Left(DN_G, 1) = "工" Then
            If cbBunrui.SelectedIndex = 0 Then   '一般土木
                Select Case cbAN1.SelectedIndex
                    Case 0
                        DN_G = "工事完成28.3"
                    Case 1
                        DN_G = "工事完成22.9"
                    Case 2
                        DN_G = "工事完成20.5"
                End Select
            ElseIf cbBunrui.SelectedIndex = 1 Then '電気通信設備工事
                Select Case cbAN1.SelectedIndex
                    Case 0
                        DN_G = "工事完成28.3電"
                    Case 1
                        DN_G = "工事完成22.9電"
                    Case 2
                        DN_G = "工事完成16.6電"
                End Select
            Else    '機械設備工事
                Select Case cbAN1.SelectedIndex
                    Case 0
                        DN_G = "工事完成28.3機"
                    Case 1
                        DN_G = "工事完成24.12機"
                    Case 2
                        DN_G = "工事完成18.3機"
                End Select
            End If
        Else
            ' Only two positions exist here, matching the two entries added for this list.
            If cbBunrui.SelectedIndex = 0 Then   '一般土木
                Select Case cbAN1.SelectedIndex
                    Case 0
                        DN_G = "土木設計28.3"
                    Case 1
                        DN_G = "土木設計20.5"
                End Select
            ElseIf cbBunrui.SelectedIndex = 1 Then '電気通信設備工事
                Select Case cbAN1.SelectedIndex
                    Case 0
                        DN_G = "土木設計28.3電"
                    Case 1
                        DN_G = "土木設計22.9電"
                    Case 2
                        DN_G = "土木設計16.6電"
                End Select
            Else    '機械設備工事
                Select Case cbAN1.SelectedIndex
                    Case 0
                        DN_G = "土木設計28.3機"
                    Case 1
                        DN_G = "土木設計24.12機"
                    Case 2
                        DN_G = "土木設計18.3機"
                End Select
            End If
        End If
        ' cbAN2 maps to DN_P on its own, so a user override of the suggested pairing is kept.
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
        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs both on user picks and whenever code sets cbAN1.SelectedIndex, during load or after a
    ''' category change.
    ''' </summary>
    Private Sub cbAN1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAN1.SelectedIndexChanged

        ' The electrical and mechanical pairings are identical in both families. Only the general
        ' lists differ, because the design list's second entry is the older version.
        If Strings.Left(DN_G, 1) = "工" Then

            If cbBunrui.SelectedIndex = 0 Then   '一般土木
                Select Case cbAN1.SelectedIndex
                    Case 0
                        cbAN2.SelectedIndex = 0
                    Case 1
                        cbAN2.SelectedIndex = 1
                    Case 2
                        cbAN2.SelectedIndex = 2
                End Select
            ElseIf cbBunrui.SelectedIndex = 1 Then '電気通信設備工事
                Select Case cbAN1.SelectedIndex
                    Case 0
                        cbAN2.SelectedIndex = 0
                    Case 1
                        cbAN2.SelectedIndex = 1
                    Case 2
                        ' The third electrical entry pairs with position 4, "デジタル16.6", skipping
                        ' positions 2 and 3.
                        cbAN2.SelectedIndex = 4
                End Select
            Else    '機械設備工事
                Select Case cbAN1.SelectedIndex
                    Case 0
                        cbAN2.SelectedIndex = 0
                    Case 1
                        cbAN2.SelectedIndex = 1
                    Case 2
                        ' The third mechanical entry pairs with position 3, "デジタル18.1".
                        cbAN2.SelectedIndex = 3
                End Select
            End If

        Else

            If cbBunrui.SelectedIndex = 0 Then   '一般土木
                Select Case cbAN1.SelectedIndex
                    Case 0
                        cbAN2.SelectedIndex = 0
                    Case 1
                        ' The second general design entry pairs with position 2, "デジタル20.5",
                        ' matching the "土木設計20.5" code that btnOK_Click writes for it.
                        cbAN2.SelectedIndex = 2
                End Select
            ElseIf cbBunrui.SelectedIndex = 1 Then '電気通信設備工事
                Select Case cbAN1.SelectedIndex
                    Case 0
                        cbAN2.SelectedIndex = 0
                    Case 1
                        cbAN2.SelectedIndex = 1
                    Case 2
                        cbAN2.SelectedIndex = 4
                End Select
            Else    '機械設備工事
                Select Case cbAN1.SelectedIndex
                    Case 0
                        cbAN2.SelectedIndex = 0
                    Case 1
                        cbAN2.SelectedIndex = 1
                    Case 2
                        cbAN2.SelectedIndex = 3
                End Select
            End If

        End If


    End Sub

End Class
