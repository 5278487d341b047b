''' <summary>
''' Drives a six-axis encoder card through the ENC6_ routines. The constructor builds a grid with
''' one row of controls per axis and wires driver calls to load, close, config, digital output and
''' per-axis reset. Register converts the address text and asks the driver to register the card. On
''' success it initialises the card with one mode byte per axis and starts the timer, which polls
''' counts and index state every 100 ms. ModeByte packs each row's controls into that byte, so
''' Register and Config send the same values.
''' </summary>
Public Class Form1
    Inherits Form

    Friend CardNumber As New NumericUpDown With {.Maximum = ENC6_CARD3}, Address As New TextBox With {.Text = "&H300"}
    Friend WithEvents RegisterButton As New Button With {.Text = "Register"}, Timer1 As New Timer With {.Interval = 100}
    Friend ConfigButton As New Button With {.Text = "Config"}, DigitalOutput As New CheckBox With {.Text = "DO"}, Status As New Label With {.AutoSize = True}
    Friend Modes(5) As ComboBox, HrReset(5), IndexReset(5) As CheckBox, Counts(5) As Label, ResetButtons(5) As Button
    Private Card As ENC600_CARD

    Public Sub New()
        Dim table As New TableLayoutPanel With {.ColumnCount = 6, .AutoSize = True}
        table.Controls.AddRange({CardNumber, Address, RegisterButton, ConfigButton, DigitalOutput, Status})
        For i = 0 To 5
            Dim axis = ENC6_X1_axis + i
            Modes(i) = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
            Modes(i).Items.AddRange({"Quadrant", "CW/CCW", "Pulse/Dir"})
            Modes(i).SelectedIndex = ENC6_QUADRANT
            HrReset(i) = New CheckBox With {.Text = "HR reset"}
            IndexReset(i) = New CheckBox With {.Text = "Index reset"}
            Counts(i) = New Label
            ResetButtons(i) = New Button With {.Text = "Reset"}
            ' axis is declared inside the loop, so each lambda keeps its own axis; the card number
            ' is read at click time.
            AddHandler ResetButtons(i).Click, Sub() ENC6_RESET_ENCODER(CardNumber.Value, axis)
            table.Controls.AddRange({New Label With {.Text = "X" & axis}, Modes(i), HrReset(i), IndexReset(i), Counts(i), ResetButtons(i)})
        Next
        Controls.Add(table)
        AutoSize = True
        AddHandler Load, Sub() ENC6_INITIAL()
        AddHandler FormClosed, Sub() ENC6_END()
        AddHandler ConfigButton.Click, Sub() ENC6_CONFIG(CardNumber.Value, ModeByte(0), ModeByte(1), ModeByte(2), ModeByte(3), ModeByte(4), ModeByte(5))
        AddHandler DigitalOutput.CheckedChanged, Sub() ENC6_DO(CardNumber.Value, If(DigitalOutput.Checked, ENC6_ON, ENC6_OFF))
    End Sub

    Private Function ModeByte(i As Integer) As Byte
        ' The list position is used directly as the mode value, so the item order must match the
        ' mode constants; the flags are ORed on top.
        Return Modes(i).SelectedIndex Or If(HrReset(i).Checked, ENC6_HR_RESET, 0) Or If(IndexReset(i).Checked, ENC6_INDEX_RESET, 0)
    End Function

    Private Sub RegisterButton_Click() Handles RegisterButton.Click
        ' Val accepts the &H prefix, so "&H300" gives 768; empty or non-numeric text gives 0.
        Card.address = Val(Address.Text)
        ' Polling runs only while the last registration succeeded; a failed one stops it and the
        ' count labels keep their last text.
        Timer1.Enabled = ENC6_REGISTRATION(CardNumber.Value, Card.address) = ENC6_YES
        Status.Text = If(Timer1.Enabled, "Card registered", "No card at this address")
        If Timer1.Enabled Then ENC6_INIT_CARD(CardNumber.Value, ModeByte(0), ModeByte(1), ModeByte(2), ModeByte(3), ModeByte(4), ModeByte(5))
    End Sub

    Private Sub Timer1_Tick() Handles Timer1.Tick
        For i = 0 To 5
            Counts(i).Text = ENC6_GET_ENCODER(CardNumber.Value, ENC6_X1_axis + i) & If(ENC6_GET_INDEX(CardNumber.Value, ENC6_X1_axis + i) = ENC6_YES, " ●", "")
        Next
    End Sub
End Class
