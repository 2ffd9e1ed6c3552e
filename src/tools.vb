Imports System.Configuration
Imports System.Net
Imports System.Text
Imports System.Web.Script.Serialization

Public Module tools

    '填充快递公司列表：显示公司名称，值为查询代码
    Public Sub FullKuaiDiNameCombox(ByVal cbx As ComboBox)
        Dim dt As New DataTable
        dt.Columns.Add("name")
        dt.Columns.Add("code")
        dt.Rows.Add("请选择快递公司", "0")
        dt.Rows.Add("申通快递", "shentong")
        dt.Rows.Add("圆通速递", "yuantong")
        dt.Rows.Add("中通速递", "zhongtong")
        dt.Rows.Add("韵达快运", "yunda")
        dt.Rows.Add("顺丰速运", "shunfeng")
        dt.Rows.Add("EMS", "ems")
        dt.Rows.Add("汇通快运", "huitongkuaidi")
        dt.Rows.Add("天天快递", "tiantian")
        dt.Rows.Add("宅急送", "zhaijisong")

        cbx.DisplayMember = "name"
        cbx.ValueMember = "code"
        cbx.DataSource = dt
    End Sub

    ''' <summary>
    ''' Asks the express-query web service (its address is the KdQueryUrl setting) for the history
    ''' of one parcel: a row for each entry, with columns time and context, newest first. A parcel
    ''' the service doesn't know gives no rows.
    ''' </summary>
    Public Function KdQueryFromHao123(ByVal com As String, ByVal nu As String) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("time")
        dt.Columns.Add("context")

        Dim url = String.Format("{0}?type={1}&postid={2}", ConfigurationManager.AppSettings("KdQueryUrl"), Uri.EscapeDataString(com), Uri.EscapeDataString(nu))
        Dim wc As New WebClient
        wc.Encoding = Encoding.UTF8
        Dim answer = New JavaScriptSerializer().DeserializeObject(wc.DownloadString(url))
        For Each entry In answer("data")
            dt.Rows.Add(entry("time"), entry("context"))
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Changes controls from a worker thread, through Invoke where it is required.
    ''' </summary>
    Public Class SafeCtrl

        Public Shared Sub ControlText(ByVal ctrl As Control, ByVal text As String)
            Run(ctrl, Sub() ctrl.Text = text)
        End Sub

        Public Shared Sub ControlEnable(ByVal ctrl As Control, ByVal enable As Boolean)
            Run(ctrl, Sub() ctrl.Enabled = enable)
        End Sub

        Public Shared Sub ListViewItemsClear(ByVal lv As ListView)
            Run(lv, Sub() lv.Items.Clear())
        End Sub

        Public Shared Sub ListViewItemsAdd(ByVal lv As ListView, ByVal items() As String)
            Run(lv, Sub() lv.Items.Add(New ListViewItem(items)))
        End Sub

        Private Shared Sub Run(ByVal ctrl As Control, ByVal action As MethodInvoker)
            If ctrl.InvokeRequired Then
                ctrl.Invoke(action)
            Else
                action()
            End If
        End Sub
    End Class
End Module
