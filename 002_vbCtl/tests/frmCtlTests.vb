''' <summary>
''' Tests frmCtl by starting frmCtl.Main and driving its live window from timer callbacks. RunMain
''' arms a one-shot timer before calling Main; the timer hands the first open form to the test body,
''' keeps any failure, and closes the form. The failure is rethrown once Main returns. MouseUp
''' reaches the protected OnMouseUp by reflection so that clicks can be sent at chosen coordinates.
''' </summary>
Public Class frmCtlTests

    ' Runs frmCtl.Main and, once its window is up, hands that window to the job; then closes it.
    Private Shared Sub RunMain(ByVal job As Action(Of Form))
        Dim jobError As Exception = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                timer.Stop()
                Dim form As Form = Application.OpenForms(0)
                Try
                    job(form)
                Catch ex As Exception
                    ' The error is stored rather than thrown so that form.Close below still runs
                    ' and the test sees it once Main has returned.
                    jobError = ex
                End Try
                form.Close()
            End Sub
        timer.Start()
        frmCtl.Main()
        ' The caught exception becomes the InnerException, so its stack trace survives.
        If jobError IsNot Nothing Then Throw New Exception(jobError.Message, jobError)
    End Sub

    ' A click ends in MouseUp; raising it runs the handlers that frmCtl hooks.
    Private Shared Sub MouseUp(ByVal target As Control, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(target, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    <Fact>
    Public Sub MainShowsTheFormWithItsLabel()
        RunMain(Sub(form)
                    Assert.Equal("VB Control Create Sample", form.Text)
                    Assert.Equal("クリックするとボタンを配置できます。", form.Controls("lblCaption").Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub ClicksPlaceNumberedButtonsAtTheEventsPoints()
        RunMain(Sub(form)
                    MouseUp(form, 100, 150)
                    ' The label's coordinates are asserted unchanged below: Button1 at (30, 5),
                    ' not translated to form coordinates.
                    MouseUp(form.Controls("lblCaption"), 30, 5)
                    Assert.Equal("Button0", form.Controls("Button0").Text)
                    ' Each placed button is expected at 80 by 24, with its top-left at the click
                    ' point.
                    Assert.Equal(New System.Drawing.Rectangle(100, 150, 80, 24), form.Controls("Button0").Bounds)
                    Assert.Equal("Button1", form.Controls("Button1").Text)
                    Assert.Equal(New System.Drawing.Rectangle(30, 5, 80, 24), form.Controls("Button1").Bounds)
                End Sub)
    End Sub

    <Fact>
    Public Sub AClickOnAPlacedButtonShowsItsTextInAMessageBox()
        RunMain(Sub(form)
                    Dim box As Form = Nothing
                    ' PerformClick shows a modal box, so only a second timer firing inside that
                    ' modal loop can reach and close it; it takes the last open form.
                    Dim closer As New Timer With {.Interval = 100}
                    AddHandler closer.Tick,
                        Sub()
                            closer.Stop()
                            box = Application.OpenForms(Application.OpenForms.Count - 1)
                            box.Close()
                        End Sub
                    MouseUp(form, 100, 150)
                    closer.Start()
                    DirectCast(form.Controls("Button0"), Button).PerformClick()
                    Assert.Equal("VB Control Create Sample", box.Text)
                    ' The box keeps its message in the non-public field msgbox_text.
                    Assert.Equal("Button0", box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                End Sub)
    End Sub
End Class
