''' <summary>
''' Start, 開始/停止 and 終了, through a real Form1 shown under the display, as the program shows it.
''' </summary>
Public Class Form1Tests

    ''' <summary>Shows a new Form1 so that Form1_Load runs, Form2 included.</summary>
    Friend Shared Function ShowForm1() As sample_0008.Form1
        Dim form As New sample_0008.Form1()
        form.Show()
        ' Show raises Load before returning, and DoEvents then handles the queued messages so the
        ' form and its owned Form2 are shown before the caller asserts anything.
        Application.DoEvents()
        Return form
    End Function

    Friend Shared Function PrivateField(form As sample_0008.Form1, name As String) As Object
        ' Reads a non-public instance field by name; a misspelt name makes GetField return
        ' Nothing, and GetValue then throws.
        Return GetType(sample_0008.Form1).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)
    End Function

    <Fact>
    Public Sub StartFillsTheListsAndShowsTheOverlay()
        Dim form = ShowForm1()
        Try
            ' Items are compared by their text, so the check holds whatever type the items are
            ' stored as.
            Assert.Equal({"4800bps", "9600bps", "19200bps", "115200bps"}, form.cmbBaudRate.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            Assert.Equal("9600bps", form.cmbBaudRate.Text)
            Assert.Equal({"なし", "XON/XOFF制御", "RTS/CTS制御", "XON/XOFF + RTS/CTS制御"}, form.cmbHandShake.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            Assert.Equal("なし", form.cmbHandShake.Text)
            Assert.Equal("1000", form.ComboBox1.Text)
            Dim overlay = Assert.IsType(Of sample_0008.Form2)(Assert.Single(form.OwnedForms))
            Assert.True(overlay.Visible)
            Assert.Equal(form.BackColor, overlay.TransparencyKey)
        Finally
            ' Closing in Finally means a failed assertion leaves no window open for the next test.
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub StartAndStopRunTheTimerWithTheChosenScale()
        Dim form = ShowForm1()
        Try
            ' Index 1 is the scale entry that must give bairitu 1.5.
            form.ComboBox1.SelectedIndex = 1
            form.Button1.PerformClick()
            Assert.True(form.Timer1.Enabled)
            ' The expected value is a boxed Double, so the field must hold a Double for the two to
            ' be equal.
            Assert.Equal(1.5, PrivateField(form, "bairitu"))
            form.Button2.PerformClick()
            Assert.False(form.Timer1.Enabled)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Dim form = ShowForm1()
        ' Closing a shown modeless form disposes it, so IsDisposed shows that the window really
        ' closed.
        form.ExitButton.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub
End Class
