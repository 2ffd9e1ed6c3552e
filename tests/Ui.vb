Imports System.Configuration
Imports System.Net
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts the service stand-in for the tests of one collection, and stops it after them.
''' </summary>
Public Class ServiceFixture
    Implements IDisposable

    Private ReadOnly _service As Process = Process.Start(New ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "KdService.exe")) With {.UseShellExecute = False})

    Public Sub New()
        For i = 1 To 100
            Try
                Call New WebClient().DownloadString(ConfigurationManager.AppSettings("KdQueryUrl"))
                Return
            Catch ex As WebException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _service.Kill()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ServiceFixture)
End Class

''' <summary>
''' Uses the program as a person would: starts it through its own entry point, clicks, types, and
''' answers its message boxes and save dialogs.
''' </summary>
Module Ui

    Private _program As Thread

    ''' <summary>Runs the program's entry point (My.Application) on an STA thread; returns its Form1.</summary>
    Function StartProgram() As Form
        Dim main = GetType(TorviDor.Form1).Assembly.EntryPoint
        _program = New Thread(Sub() main.Invoke(Nothing, New Object() {New String() {}}))
        _program.SetApartmentState(ApartmentState.STA)
        _program.Start()
        Dim form = WaitForm("Form1")
        ' Mono binds the courier list a moment after the form shows.
        WaitUntil(Function() OnUi(form, Function() CType(form.Controls("ComboBox1"), ComboBox).Items.Count) > 0, "The courier list stayed empty")
        Return form
    End Function

    ''' <summary>Closes the program and waits till its thread, and so any click it was handling, has ended.</summary>
    Sub CloseProgram(ByVal form As Form)
        OnUi(form, AddressOf form.Close)
        If Not _program.Join(30000) Then Throw New TimeoutException("The program did not end")
    End Sub

    Sub WaitUntil(ByVal done As Func(Of Boolean), ByVal failure As String)
        For i = 1 To 200
            If done() Then Return
            Thread.Sleep(50)
        Next
        Throw New TimeoutException(failure)
    End Sub

    Function WaitForm(ByVal typeName As String) As Form
        Dim found As Form = Nothing
        WaitUntil(Function()
                      Try
                          found = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = typeName AndAlso f.Visible)
                      Catch ex As InvalidOperationException
                          ' Another thread opened or closed a form meanwhile.
                      End Try
                      Return found IsNot Nothing
                  End Function, "No " & typeName & " opened")
        Return found
    End Function

    Function OnUi(Of T)(ByVal form As Form, ByVal work As Func(Of T)) As T
        Return form.Invoke(work)
    End Function

    Sub OnUi(ByVal form As Form, ByVal work As MethodInvoker)
        form.Invoke(work)
    End Sub

    ''' <summary>Clicks without waiting, since the click may open a dialog.</summary>
    Sub Click(ByVal form As Form, ByVal name As String)
        form.BeginInvoke(New MethodInvoker(
            Sub()
                Dim ctrl As Object = form.Controls(name)
                If TypeOf ctrl Is LinkLabel Then
                    GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctrl, {New LinkLabelLinkClickedEventArgs(ctrl.Links(0))})
                Else
                    ctrl.PerformClick()
                End If
            End Sub))
    End Sub

    ''' <summary>Closes the next message box and returns its text.</summary>
    Function AnswerMessageBox() As String
        Dim box = WaitForm("MessageBoxForm")
        Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
        OnUi(box, AddressOf box.Close)
        ' Close only asks the box's modal loop to end; wait till it has, so that no later click or Close runs
        ' inside it and the next box found is a new one.
        WaitUntil(Function() Not box.Modal, "The message box stayed open")
        Return text
    End Function

    ''' <summary>Types the path into the open save dialog and clicks Save.</summary>
    Sub AnswerSaveDialog(ByVal path As String)
        Dim dialog = WaitForm("DialogForm")
        OnUi(dialog, Sub()
                         Dim controls = dialog.Controls.Cast(Of Control)()
                         controls.OfType(Of ComboBox).First(Function(box) box.GetType() Is GetType(ComboBox) AndAlso box.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                         controls.OfType(Of Button).First(Function(button) button.Text = "Save").PerformClick()
                     End Sub)
    End Sub

    Sub Enter(ByVal form As Form, ByVal courier As String, ByVal numbers As String)
        OnUi(form, Sub()
                       CType(form.Controls("ComboBox1"), ComboBox).SelectedValue = courier
                       form.Controls("TextBox1").Text = numbers
                   End Sub)
    End Sub

    ''' <summary>Queries the numbers, one a line, and waits till the query ends.</summary>
    Sub Query(ByVal form As Form, ByVal courier As String, ByVal numbers As String)
        Enter(form, courier, numbers)
        Click(form, "Button1")
        WaitUntil(Function() OnUi(form, Function() form.Controls("Label3").Text) = "全部单号查询完毕！", "The query did not end")
    End Sub

    ''' <summary>The list's rows, their cells joined by |.</summary>
    Function Rows(ByVal form As Form) As String()
        Return OnUi(form, Function() CType(form.Controls("ListView1"), ListView).Items.Cast(Of ListViewItem).Select(Function(item) String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(cell) cell.Text))).ToArray())
    End Function
End Module
