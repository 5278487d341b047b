''' <summary>
''' Checks the form against the encoder readings the tests put in enc600.txt and the calls they
''' expect in enc600.log. Each test shows a window whose readings start at X1 5 and X2 -7.
''' </summary>
Public Class Form1Tests
    Private Window As New Form1

    Public Sub New()
        ' Deleting the log keeps only this test's calls; Show raises Load, so ENC6_INITIAL is
        ' logged first.
        IO.File.WriteAllText("enc600.txt", "0x300 1 5 0" & vbLf & "0x300 2 -7 0")
        IO.File.Delete("enc600.log")
        Window.Show()
    End Sub

    ' X1 turns by 10, X2 by 5 with its index set; the Timer shows them.
    Private Function Turn() As String()
        IO.File.WriteAllText("enc600.txt", "0x300 1 15 0" & vbLf & "0x300 2 -2 1")
        ' Sleeping past the 100 ms interval and then pumping messages lets Tick run before the
        ' labels are read.
        Threading.Thread.Sleep(300)
        Windows.Forms.Application.DoEvents()
        Return {Window.Status.Text, Window.Counts(0).Text, Window.Counts(1).Text}
    End Function

    <Fact>
    Public Sub RegisterShowsCountsAndIndexResetZeroesItsAxisAloneAndAnEmptyAddressStopsThem()
        Window.RegisterButton.PerformClick()
        Assert.Equal({"Card registered", "10", "5 ●"}, Turn())
        Window.ResetButtons(1).PerformClick()
        Assert.Equal({"Card registered", "10", "0 ●"}, Turn())
        Window.Address.Text = ""
        Window.RegisterButton.PerformClick()
        Assert.Equal({"No card at this address", "10", "0 ●"}, Turn())
    End Sub

    <Fact>
    Public Sub StartModeBytesDoAndCloseReachTheDriverInOrder()
        Window.Modes(1).SelectedIndex = ENC6_CW_CCW
        Window.HrReset(1).Checked = True
        Window.Modes(2).SelectedIndex = ENC6_PULSE_DIR
        Window.IndexReset(2).Checked = True
        Window.RegisterButton.PerformClick()
        Window.ConfigButton.PerformClick()
        Window.DigitalOutput.Checked = True
        Window.DigitalOutput.Checked = False
        Window.Close()
        ' 65 is mode index 1 with the HR reset flag, and 130 is index 2 with the index reset flag;
        ' the leading 0 is the card number.
        Assert.Equal({"ENC6_INITIAL", "ENC6_INIT_CARD 0 0 65 130 0 0 0", "ENC6_CONFIG 0 0 65 130 0 0 0", "ENC6_DO 0 1", "ENC6_DO 0 0", "ENC6_END"}, IO.File.ReadAllLines("enc600.log"))
    End Sub
End Class
