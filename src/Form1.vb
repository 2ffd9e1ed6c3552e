' Batch-tracks parcel numbers. The user picks a carrier and enters numbers one per line, and
' Button1_Click validates and deduplicates them into _nuAry. It then starts a worker thread
' running KdQuery, which fetches each number's tracking rows through tools and fills ListView1 via
' tools.SafeCtrl. _com and _nuAry are the state handed from the UI thread to the worker, so they
' must be set before the thread starts. ListView1 holds one group per number with blank separator
' items, a layout that OutToTxt and OutToExcel both read back when exporting.
Imports System.IO
Imports System.Text
Imports System.Threading

Public Class Form1

    ''' <summary>
    ''' Both fields are written on the UI thread by Button1_Click and read by KdQuery on the worker
    ''' thread.
    ''' </summary>
    Private _com As String = String.Empty
    Private _nuAry() As String = {}


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text &= "V" & My.Application.Info.Version.ToString
        tools.FullKuaiDiNameCombox(ComboBox1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If CheckForm() = False Then
            Exit Sub
        End If

        ' Appending an empty string turns a Nothing SelectedValue into an empty string instead of
        ' failing.
        _com = ComboBox1.SelectedValue & "" '获取快递公司

        '获取快递单号队列
        _nuAry = New String() {}
        ' ai counts the unique numbers kept so far. The array grows one slot per new number
        ' through ReDim Preserve, and Array.IndexOf skips exact repeats.
        Dim ai = 0
        ' Splitting on both CR and LF separates numbers at CR, LF and CRLF line ends; the empty
        ' piece between CR and LF is skipped below.
        For Each nu As String In TextBox1.Text.Split(New Char() {ChrW(Keys.Enter), ChrW(Keys.LineFeed)})
            ' Blank or whitespace-only pieces are dropped, including the empty piece between CR
            ' and LF.
            If Not String.IsNullOrEmpty(nu.Trim) Then
                nu = nu.Replace(ChrW(Keys.Enter), String.Empty).Replace(ChrW(Keys.LineFeed), String.Empty)
                If Array.IndexOf(_nuAry, nu) <= -1 Then
                    ReDim Preserve _nuAry(ai)
                    _nuAry(ai) = nu
                    ai += 1
                End If
            End If
        Next

        ' The limit applies after repeats are removed: 12 lines holding 2 repeats leave 10 numbers
        ' and pass.
        If _nuAry.Length > 10 Then
            MessageBox.Show(Me, "一次最多只能查询10个单号", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBox1.Focus()
            Exit Sub
        End If

        ' Inputs and export links stay disabled during the run; KdQuery re-enables them whether it
        ' finishes or fails.
        CtrlsEnable(False)

        tools.SafeCtrl.ControlText(Button1, "努力查询中...")
        tools.SafeCtrl.ControlText(Label3, "开始查询...")

        ' The query runs off the UI thread so the form stays responsive, which is why every
        ' control access in KdQuery goes through tools.SafeCtrl.
        Dim t As New Thread(AddressOf KdQuery)
        t.Start()
    End Sub

    Private Sub KdQuery()
        ' Locking on the form serializes runs, so a second run cannot interleave its rows with one
        ' already in progress.
        SyncLock Me
            Try
                tools.SafeCtrl.ListViewItemsClear(ListView1)
                For Each nu As String In _nuAry '依次查询各单号
                    tools.SafeCtrl.ControlText(Label3, String.Format("正在查询单号 {0} 的物流信息", nu))
                    Dim dt As DataTable = tools.KdQueryFromHao123(_com, nu)
                    ' i is tested as a Boolean: it is zero on the first row and non-zero after
                    ' that, so only the first row of each group shows the number. With three rows,
                    ' the number appears once, followed by two rows whose first column is empty.
                    Dim i = 0
                    For Each dr As DataRow In dt.Rows
                        If i Then : nu = String.Empty : End If
                        ' The time is parsed and rewritten without leading zeros, so 09:05:03
                        ' becomes 9:5:3.
                        tools.SafeCtrl.ListViewItemsAdd(ListView1, {nu, Date.Parse(dr.Item("time")).ToString("yyyy-M-d H:m:s"), dr.Item("context").ToString})
                        i += 1
                    Next
                    ' An item with no subitems separates groups. Both exporters detect it by its
                    ' having fewer than three subitems and write a blank row for it.
                    tools.SafeCtrl.ListViewItemsAdd(ListView1, New String() {})
                Next

                CtrlsEnable(True)
                ' Restores the caption, with its &Q access key, that was replaced when the query
                ' started.
                tools.SafeCtrl.ControlText(Button1, "开始查询(&Q)")
                tools.SafeCtrl.ControlText(Label3, "全部单号查询完毕！")
            Catch ex As Exception
                ' On any failure the remaining numbers are abandoned, but the controls are still
                ' re-enabled so the form stays usable.
                MessageBox.Show("程序出错，错误原因：" & ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                CtrlsEnable(True)
                tools.SafeCtrl.ControlText(Button1, "开始查询(&Q)")
            End Try
        End SyncLock
    End Sub

    '控件状态设置
    Private Sub CtrlsEnable(ByVal AEnable As Boolean)
        tools.SafeCtrl.ControlEnable(Button1, AEnable)
        tools.SafeCtrl.ControlEnable(ComboBox1, AEnable)
        tools.SafeCtrl.ControlEnable(TextBox1, AEnable)
        tools.SafeCtrl.ControlEnable(OutToExlLinkLbl, AEnable)
        tools.SafeCtrl.ControlEnable(OutToTxtLinkLbl, AEnable)
    End Sub

    ''' <summary>
    ''' Returns False and focuses the offending control when the carrier value is "0", which is
    ''' treated as no carrier chosen, or when the text box holds only whitespace. Repeats and the
    ''' 10-number limit are checked later, in Button1_Click.
    ''' </summary>
    Private Function CheckForm() As Boolean
        Dim com = ComboBox1.SelectedValue & ""

        If com.Equals("0") Then
            MessageBox.Show(Me, "请选择快递公司", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ComboBox1.Focus()
            Return False
        End If

        Dim No = (TextBox1.Text & "").Trim
        If String.IsNullOrEmpty(No) Then
            MessageBox.Show(Me, "请输入快递单号", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBox1.Focus()
            Return False
        End If
        Return True
    End Function

    Private Sub fanliLinkLbl_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles guanwangLinkLbl.LinkClicked, kefuLinkLbl.LinkClicked, shuazuanLinkLbl.LinkClicked, fanliLinkLbl.LinkClicked
        Dim ctrl = DirectCast(sender, LinkLabel)

        Dim href = String.Empty
        ' The address is chosen by the sender's Name, so a renamed link label falls through to
        ' Case Else.
        Select Case ctrl.Name
            Case "fanliLinkLbl"
                href = "http://www.rebate-site.example/?KuaiDi"
            Case "shuazuanLinkLbl"
                href = "http://boost.example/?KuaiDi"
            Case "guanwangLinkLbl"
                href = "http://tracker.example/?KuaiDi"
            Case "kefuLinkLbl"
                href = "http://wpa.qq.com/msgrd?v=3&uin=10000&site=qq&menu=yes"
            Case Else
                href = "http://tracker.example/?KuaiDi"
        End Select
        ' Since Mono 6.6, Process.Start of an address no longer opens it; on Unix xdg-open does.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", href)
        Else
            System.Diagnostics.Process.Start(href)
        End If
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing this form ends the whole application. Application.Exit raises this event again
        ' with ApplicationExitCall, and Mono does not guard against that, so it is not called twice.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
    End Sub

#Region "导出到指定文件"

    Private Sub OutToTxtLinkLbl_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles OutToTxtLinkLbl.LinkClicked, OutToExlLinkLbl.LinkClicked
        ' This handler is shared by both export links. The empty check runs before dispatch, so
        ' neither exporter opens a save dialog when there is nothing to save.
        If ListView1.Items.Count <= 0 Then
            MessageBox.Show("没有物流信息可导出", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Button1.Focus()
            Exit Sub
        End If

        Dim ctrl = DirectCast(sender, LinkLabel)
        ' Dispatch relies on the designer names, and a renamed label matches no Case and does
        ' nothing.
        Select Case ctrl.Name
            Case "OutToTxtLinkLbl"
                OutToTxt()
            Case "OutToExlLinkLbl"
                OutToExcel()
        End Select
    End Sub

    '保存到Excel文件
    Private Sub OutToExcel()
        Dim sfd As New SaveFileDialog
        sfd.Filter = "Excel文件(*.xls)|*.xls"
        Dim app As Excel.Application = Nothing

        If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                app = New Excel.Application
                If IsNothing(app) Then
                    MessageBox.Show("无法创建Excel对象，可能您的机器没有安装Excel软件或Excel版本不支持。", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' The workbook has a single worksheet: row 1 holds bold, centered headers and data
                ' starts at row 2.
                Dim workbook As Excel.Workbook = app.Workbooks.Add(Excel.XlWBATemplate.xlWBATWorksheet)
                Dim worksheet As Excel.Worksheet = workbook.Worksheets(1)
                Dim range As Excel.Range = Nothing

                worksheet.Cells(1, 1) = "快递单号"
                range = worksheet.Cells(1, 1)
                range.ColumnWidth = 16
                range.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                range.Font.Bold = True

                worksheet.Cells(1, 2) = "时间"
                range = worksheet.Cells(1, 2)
                range.ColumnWidth = 18
                range.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                range.Font.Bold = True

                worksheet.Cells(1, 3) = "地点和跟踪进度"
                range = worksheet.Cells(1, 3)
                range.ColumnWidth = 60
                range.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                range.Font.Bold = True

                ' n is declared outside the For so that its final value, Items.Count, is still
                ' available for the footer. ListView item n goes to sheet row n + 2, so 5 items
                ' fill rows 2 to 6 and the footer lands in row 7.
                Dim n = 0
                For n = 0 To ListView1.Items.Count - 1
                    Dim item As ListViewItem = ListView1.Items.Item(n)
                    ' Items with fewer than three subitems are the group separators written by
                    ' KdQuery.
                    If item.SubItems.Count >= 3 Then
                        worksheet.Cells(n + 2, 1) = item.SubItems.Item(0).Text
                        worksheet.Cells(n + 2, 2) = item.SubItems.Item(1).Text
                        range = worksheet.Cells(n + 2, 2)
                        range.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                        worksheet.Cells(n + 2, 3) = item.SubItems.Item(2).Text
                    Else
                        worksheet.Cells(n + 2, 1) = String.Empty
                        worksheet.Cells(n + 2, 2) = String.Empty
                        worksheet.Cells(n + 2, 3) = String.Empty
                    End If
                Next
                worksheet.Cells(n + 2, 1) = "以上内容由【星辰快递批量查询器(http://tracker.example/)】导出"
                worksheet.Range(worksheet.Cells(n + 2, 1), worksheet.Cells(n + 2, 3)).Merge()
                ' The workbook is marked as saved and SaveCopyAs writes the file without tying the
                ' workbook to it, so the Quit in Finally closes Excel without a save prompt.
                workbook.Saved = True
                workbook.SaveCopyAs(sfd.FileName)
                MessageBox.Show(Me, "物流信息导出成功。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, "导出失败", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Finally also runs after the Exit Sub above and after a failed export, so any
                ' Excel instance that was created is asked to quit.
                If Not IsNothing(app) Then app.Quit()
            End Try
        End If
    End Sub

    '保存到Txt文件
    Private Sub OutToTxt()
        Dim sfd As New SaveFileDialog
        sfd.Filter = "文本文件(*.txt)|*.txt"

        If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sw As StreamWriter = Nothing
            Try
                ' False overwrites an existing file instead of appending to it.
                sw = New StreamWriter(sfd.FileName, False, System.Text.Encoding.Default)
                Dim sb As New StringBuilder
                sb.Append("快递单号" & ChrW(Keys.Tab))
                ' The three tabs after the time header widen its column so the header sits over
                ' the time values that follow the number column.
                sb.Append("时间" & ChrW(Keys.Tab) & ChrW(Keys.Tab) & ChrW(Keys.Tab))
                sb.Append("地点和跟踪进度" & ChrW(Keys.Enter) & ChrW(Keys.LineFeed))
                sb.Append("========================================================================================================================================" & ChrW(Keys.Enter) & ChrW(Keys.LineFeed))

                For Each item As ListViewItem In ListView1.Items
                    If item.SubItems.Count >= 3 Then
                        sb.Append(item.SubItems.Item(0).Text & ChrW(Keys.Tab))
                        ' Follow-on rows have an empty number, so one extra tab keeps their time
                        ' in the same column as the rows that show the number.
                        If String.IsNullOrEmpty(item.SubItems.Item(0).Text) Then
                            sb.Append(ChrW(Keys.Tab))
                        End If
                        sb.Append(item.SubItems.Item(1).Text & ChrW(Keys.Tab))
                        sb.Append(item.SubItems.Item(2).Text & ChrW(Keys.Enter) & ChrW(Keys.LineFeed))
                    Else
                        ' Separator items become empty lines between number groups.
                        sb.Append(ChrW(Keys.Enter) & ChrW(Keys.LineFeed))
                    End If
                Next
                sb.Append(ChrW(Keys.Enter) & ChrW(Keys.LineFeed) & "以上内容由【星辰快递批量查询器(http://tracker.example/)】导出")

                sw.Write(sb.ToString)
                MessageBox.Show(Me, "物流信息导出成功。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, "导出失败", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Flush and Close run even when writing fails; sw stays Nothing if the file could
                ' not be opened.
                If Not IsNothing(sw) Then
                    sw.Flush()
                    sw.Close()
                End If
            End Try
        End If
    End Sub

#End Region

    '将单号文本转换为半角
    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        ' VbStrConv.Narrow turns full-width characters, such as digits typed through an East Asian
        ' input method, into half-width ones. Clicking Button1 moves focus off the text box first,
        ' so the numbers are normalized before Button1_Click splits them.
        TextBox1.Text = StrConv(TextBox1.Text.Trim, VbStrConv.Narrow, 0)
    End Sub
End Class
