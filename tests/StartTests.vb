<Collection("Program")>
Public Class StartTests

    <Fact>
    Public Sub TheProgramOpensWithItsVersionAndCourierList()
        Dim form = StartProgram()
        Try
            ' The title ends with the program's version.
            Assert.EndsWith("V1.0.0.0", OnUi(form, Function() form.Text))
            Dim couriers = CType(form.Controls("ComboBox1"), ComboBox)
            ' The placeholder row, with code "0", starts selected.
            Assert.Equal("0", OnUi(form, Function() couriers.SelectedValue))
            ' Item 1 is the first real courier.
            Assert.Equal("申通快递", OnUi(form, Function() couriers.GetItemText(couriers.Items(1))))
        Finally
            CloseProgram(form)
        End Try
    End Sub
End Class
