Imports System.Reflection
Imports AxMultiColumnActiveX

''' <summary>
''' Drives frmContacts as a user does: xdotool puts the pointer on the search box and types there
''' (X gives the keyboard to the window under the pointer), and the form's message boxes are
''' answered here and their text kept.
''' </summary>
Public Class frmContactsTests
    Implements IDisposable

    Private ReadOnly database As String = IO.Path.Combine(Application.StartupPath, "VeDa_be.mdb")
    Private form As frmContacts

    ''' <summary>
    ''' xUnit disposes each test's instance after the test, so the form is closed and the copied
    ''' database removed before the next test copies a fresh one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then form.Dispose()
        IO.File.Delete(database)
    End Sub

    <Fact>
    Public Sub WithoutTheDatabaseTheFormFailsAtTheOpen()
        ' Removes any leftover copy so the constructor is sure to run without the database file.
        IO.File.Delete(database)
        Dim failure = Assert.ThrowsAny(Of Exception)(Function() New frmContacts())
        Assert.Contains("ConnectionClass.Open", failure.StackTrace)
        ' A constructor that fails must leave no form open behind it.
        Assert.Empty(Application.OpenForms)
    End Sub

    <Fact>
    Public Sub StartListsTheContactsByNameWithTheirIdHidden()
        Dim combo = OpenForm()
        Assert.Equal("MCCombox in VS2005", form.Text)
        Assert.Equal(6, combo.ColumnCount)
        Dim names As New List(Of String)
        Dim row As Short = 0
        ' Walks the rows until get_ItemData returns Nothing past the last one; setting each row's
        ' data as Value makes CtlText show that row's name.
        Do Until combo.get_ItemData(row) Is Nothing
            combo.Value = combo.get_ItemData(row)
            names.Add(combo.CtlText)
            row += 1S
        Loop
        Assert.Equal({"Jacobs An", "Janssens Marie", "Maes Luc", "Peeters Jan"}, names)
    End Sub

    <Fact>
    Public Sub TypingOpensTheListAndCompletesTheName()
        Dim combo = OpenForm()
        TypeInto(combo, "Jan")
        Assert.True(WaitFor(Function() combo.CtlText = "Janssens Marie"))
        ' Typing "Jan" completes to "Janssens Marie" (14 characters): the 3 typed characters stay
        ' unselected and the other 14 - 3 = 11 are selected.
        Assert.Equal(3, combo.SelStart)
        Assert.Equal(11, combo.SelLength)
        ' The dropdown list is a form of its own; Single also fails if any other extra form is
        ' open.
        Dim list = Application.OpenForms.Cast(Of Form)().Single(Function(shown) shown IsNot form)
        Assert.True(list.Visible)
        Assert.True(list.Bottom > form.Bottom)
    End Sub

    <Fact>
    Public Sub ClickingAContactShowsItsIdAndName()
        Dim combo = OpenForm()
        TypeInto(combo, "M")
        Assert.True(WaitFor(Function() Application.OpenForms.Count = 2))
        Dim list = Application.OpenForms.Cast(Of Form)().Single(Function(shown) shown IsNot form)
        ' Clicks 20 pixels in from the list's left edge, at Top + 3.5 row heights, the middle of
        ' the fourth row.
        Dim message = AnswerMessageBox(Sub() Xdotool($"mousemove {list.Left + 20} {list.Top + combo.RowHeight * 3 + combo.RowHeight \ 2} click 1"))
        Assert.Equal("AfterUpdate event occurs with MccSearchContact.Value = 1 and MccSearchContact.get_ValueOfColumn(2) = Peeters Jan", message)
    End Sub

    <Fact>
    Public Sub AnUnknownNameIsNotInTheList()
        Dim combo = OpenForm()
        TypeInto(combo, "Xyz")
        ' Return with text that matches no contact.
        Dim message = AnswerMessageBox(Sub() Xdotool("key Return"))
        Assert.Equal("NotInList event occurs with NewData = Xyz", message)
    End Sub

    Private Function OpenForm() As AxMultiColumnComBox
        ' Overwrites the working database with the copy beside the test assembly, so every test
        ' starts from the same data.
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(frmContactsTests).Assembly.Location), "VeDa_be.mdb"), database, True)
        form = New frmContacts()
        form.Show()
        Dim combo = DirectCast(form.Controls("MccSearchContact"), AxMultiColumnComBox)
        ' Typing before the combo has focus could send the keys elsewhere.
        Assert.True(WaitFor(Function() combo.ContainsFocus))
        Return combo
    End Function

    Private Shared Sub TypeInto(combo As AxMultiColumnComBox, text As String)
        ' xdotool moves the pointer in screen coordinates, so the combo's center is converted from
        ' client coordinates.
        Dim center = combo.PointToScreen(New Drawing.Point(combo.Width \ 2, combo.Height \ 2))
        ' The pause lets the window under the pointer take the keyboard before the text is typed.
        Xdotool($"mousemove {center.X} {center.Y} sleep 0.2 type {text}")
    End Sub

    Private Shared Sub Xdotool(arguments As String)
        ' Waiting for exit ensures every move, click or key has been sent before the caller goes
        ' on.
        Using xdotoolProcess = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False})
            xdotoolProcess.WaitForExit()
        End Using
    End Sub

    Private Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim deadline = Date.Now.AddSeconds(10)
        ' DoEvents keeps the form handling input and painting while the condition is polled every
        ' 20 ms for up to 10 seconds.
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' Checked once more so a condition met just at the deadline still counts.
        Return condition()
    End Function

    ''' <summary>
    ''' Does what the user does, closes the message box it brings up and returns its text (Mono's
    ''' message box keeps it in the field msgbox_text).
    ''' </summary>
    Private Shared Function AnswerMessageBox(userAction As Action) As String
        Dim text As String = Nothing
        ' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including
        ' inside a message box's modal loop, so it is started before the action.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each shown As Form In Application.OpenForms
                        ' Only the message box form has this field, which is how it is told apart
                        ' from the form and the list.
                        Dim field = shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If field IsNot Nothing Then
                            text = field.GetValue(shown)
                            shown.Close()
                            Exit For
                        End If
                    Next
                End Sub
            timer.Start()
            userAction()
            ' If no box appears within 10 seconds, Nothing is returned and the caller's assertion
            ' fails.
            WaitFor(Function() text IsNot Nothing)
        End Using
        Return text
    End Function

End Class
