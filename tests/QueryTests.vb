<Collection("Program")>
Public Class QueryTests

    <Fact>
    Public Sub AQueryListsEachParcelOnceWithItsEntries()
        Dim form = StartProgram()
        Try
            ' The repeated number is listed only once, and the unknown 999 adds no entry rows. The
            ' list ends with two empty rows.
            Query(form, "shentong", "668031148649" & vbLf & "999" & vbLf & "668031148649")
            Assert.Equal({"668031148649|2024-5-3 14:20:5|已签收，签收人：本人", "|2024-5-3 8:2:0|【上海浦东】派件员正在派件",
                          "|2024-5-2 21:45:30|已到达【上海转运中心】", "|2024-5-1 18:10:0|【杭州滨江】已揽收", "", ""}, Rows(form))
            Assert.True(OnUi(form, Function() form.Controls("Button1").Enabled))

            ' A time the program can't read fails the query; the form must be ready again after the error.
            Enter(form, "shentong", "668031148651")
            Click(form, "Button1")
            Assert.StartsWith("程序出错", AnswerMessageBox())
            ' The button comes back after the message box closes, so the test polls rather than
            ' checking once.
            WaitUntil(Function() OnUi(form, Function() form.Controls("Button1").Enabled), "The form stayed busy after a failed query")
            Assert.Equal("开始查询(&Q)", OnUi(form, Function() form.Controls("Button1").Text))
        Finally
            CloseProgram(form)
        End Try
    End Sub

    <Fact>
    Public Sub EachInputCheckWarnsAndQueriesNothing()
        Dim form = StartProgram()
        Try
            Dim warning = Function(courier As String, numbers As String)
                              Enter(form, courier, numbers)
                              Click(form, "Button1")
                              Return AnswerMessageBox()
                          End Function
            ' "0" is the code of the placeholder row, the first entry in the courier list.
            Assert.Equal("请选择快递公司", warning("0", "668031148649"))
            ' A box holding only whitespace counts as holding no number.
            Assert.Equal("请输入快递单号", warning("shentong", " " & vbCrLf))
            ' Twelve lines, 1 to 11 and then a repeated 1, are still 11 distinct numbers, one over
            ' the limit of 10.
            Assert.Equal("一次最多只能查询10个单号", warning("shentong", String.Join(vbCrLf, Enumerable.Range(1, 11)) & vbCrLf & "1"))
            Assert.Empty(Rows(form))
            ' No check started a query, so the list stays empty and the status label keeps its
            ' idle text.
            Assert.Equal("等待查询...", OnUi(form, Function() form.Controls("Label3").Text))
        Finally
            CloseProgram(form)
        End Try
    End Sub

    <Fact>
    Public Sub LeavingTheNumbersBoxMakesItHalfWidth()
        Dim form = StartProgram()
        Try
            OnUi(form, Sub()
                           ' Full-width digits with a trailing space. Moving focus to the combo
                           ' box makes the text box lose focus, and the text comes back as
                           ' half-width digits with the space trimmed.
                           form.Controls("TextBox1").Text = "６６８０３１１４８６４９ "
                           form.Controls("TextBox1").Focus()
                           form.Controls("ComboBox1").Focus()
                       End Sub)
            Assert.Equal("668031148649", OnUi(form, Function() form.Controls("TextBox1").Text))
        Finally
            CloseProgram(form)
        End Try
    End Sub
End Class
