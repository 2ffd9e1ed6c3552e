Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

<Collection("Program")>
Public Class ExportTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each export gets its own temporary name.
    ''' </summary>
    Private ReadOnly _file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    ''' <summary>Queries a parcel of four entries and exports the list through the link to _file,
    ''' to which the save dialog adds its filter's extension.</summary>
    Private Sub Export(ByVal link As String)
        Dim form = StartProgram()
        Try
            Query(form, "shentong", "668031148649")
            Click(form, link)
            AnswerSaveDialog(_file)
            Assert.Equal("物流信息导出成功。", AnswerMessageBox())
        Finally
            ' Closing in Finally ends the program thread even after a failed assertion, so the
            ' next test in the collection can start its own program.
            CloseProgram(form)
        End Try
    End Sub

    <Fact>
    Public Sub TheTextExportWritesTheList()
        Export("OutToTxtLinkLbl")
        ' The four entries give four lines. Only the first line carries the parcel number, and the
        ' rest begin with two tabs to stay under their columns. Two empty lines come before the
        ' footer. The file is read back in the system's default encoding.
        Assert.Equal({"快递单号" & vbTab & "时间" & vbTab & vbTab & vbTab & "地点和跟踪进度", New String("="c, 136),
                      "668031148649" & vbTab & "2024-5-3 14:20:5" & vbTab & "已签收，签收人：本人",
                      vbTab & vbTab & "2024-5-3 8:2:0" & vbTab & "【上海浦东】派件员正在派件",
                      vbTab & vbTab & "2024-5-2 21:45:30" & vbTab & "已到达【上海转运中心】",
                      vbTab & vbTab & "2024-5-1 18:10:0" & vbTab & "【杭州滨江】已揽收", "", "",
                      "以上内容由【星辰快递批量查询器(http://tracker.example/)】导出"}, File.ReadAllLines(_file & ".txt", Text.Encoding.Default))
    End Sub

    <Fact>
    Public Sub TheExcelExportWritesTheList()
        Export("OutToExlLinkLbl")
        Using stream = File.OpenRead(_file & ".xls")
            Dim book As New HSSFWorkbook(stream)
            Dim sheet = book.GetSheetAt(0)
            Dim header = sheet.GetRow(0).GetCell(0)
            Assert.Equal("快递单号", header.StringCellValue)
            Assert.True(header.CellStyle.GetFont(book).IsBold)
            Assert.Equal(HorizontalAlignment.Center, header.CellStyle.Alignment)
            ' A width of 60 characters is 60 × 256 = 15360 units, the conversion the ColumnWidth
            ' setter uses.
            Assert.Equal(60 * 256, sheet.GetColumnWidth(2))
            Assert.Equal({"668031148649", "2024-5-3 14:20:5", "已签收，签收人：本人"}, sheet.GetRow(1).Cells.Select(Function(cell) cell.StringCellValue))
            ' Rows are numbered from 0: the header is row 0, the four entries are rows 1 to 4, row
            ' 5 is blank, and the footer is row 6, merged across A to C.
            Assert.Equal({"", "", ""}, sheet.GetRow(5).Cells.Select(Function(cell) cell.StringCellValue))
            Assert.Equal("以上内容由【星辰快递批量查询器(http://tracker.example/)】导出", sheet.GetRow(6).GetCell(0).StringCellValue)
            Assert.Equal("A7:C7", sheet.GetMergedRegion(0).FormatAsString())
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyListExportsNothing()
        Dim form = StartProgram()
        Try
            ' With nothing queried, both links give the same warning and open no save dialog.
            ' AnswerMessageBox waits until each box has closed before the next click.
            For Each link In {"OutToTxtLinkLbl", "OutToExlLinkLbl"}
                Click(form, link)
                Assert.Equal("没有物流信息可导出", AnswerMessageBox())
            Next
        Finally
            CloseProgram(form)
        End Try
    End Sub
End Class
