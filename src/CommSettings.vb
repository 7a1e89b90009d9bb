Imports System.IO.Ports

' The dialog that SelectedEditor opens: one list a setting, DTR and RTS boxes, OK and Cancel.
Friend Class CommSettings
	Inherits Form

	''' <summary>
	''' The caller sets these before showing the form and reads them after OK; Parity, StopBit and
	''' FlowControl hold enum names.
	''' </summary>
	Public CommPort, BaudRate, Bits, Parity, StopBit, FlowControl As String
	Public DTR, RTS As Boolean

	''' <summary>
	''' The controls are built at load rather than in the constructor, so the values the caller set
	''' after construction are the ones shown.
	''' </summary>
	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		' Only the port may be typed: the editor takes the others with CInt and Enum.Parse.
		Dim Items As String()() = {SerialPort.GetPortNames, Split("1200 2400 4800 9600 19200 38400 57600 115200"), Split("5 6 7 8"),
			[Enum].GetNames(GetType(IO.Ports.Parity)), [Enum].GetNames(GetType(StopBits)), [Enum].GetNames(GetType(Handshake))}
		' Same order as Items and the labels: port, baud rate, data bits, parity, stop bits, flow
		' control.
		Dim Values As String() = {CommPort, BaudRate, Bits, Parity, StopBit, FlowControl}
		Dim Lists(5) As ComboBox
		Dim Layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
		For i As Integer = 0 To 5
			Lists(i) = New ComboBox With {.DropDownStyle = If(i = 0, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)}
			Lists(i).Items.AddRange(Items(i))
			' A current value missing from its list, such as 14400 baud or an absent port, is
			' added so it can stay selected.
			If Not Lists(i).Items.Contains(Values(i)) Then Lists(i).Items.Add(Values(i))
			Lists(i).SelectedItem = Values(i)
			Layout.Controls.Add(New Label With {.Text = Split("Port,Baud rate,Data bits,Parity,Stop bits,Flow control", ",")(i)})
			Layout.Controls.Add(Lists(i))
		Next
		Dim chkDTR As New CheckBox With {.Text = "DTR", .Checked = DTR}
		Dim chkRTS As New CheckBox With {.Text = "RTS", .Checked = RTS}
		' DialogResult on each button closes the modal dialog with that result, with no extra
		' code.
		Dim OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
		Dim Cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
		' OK alone copies the choices back.
		AddHandler OK.Click, Sub()
			CommPort = Lists(0).Text : BaudRate = Lists(1).Text : Bits = Lists(2).Text
			Parity = Lists(3).Text : StopBit = Lists(4).Text : FlowControl = Lists(5).Text
			DTR = chkDTR.Checked : RTS = chkRTS.Checked
		End Sub
		' With two columns, each label sits beside its list on one row, and the boxes and buttons
		' fill the last two rows.
		Layout.Controls.AddRange(New Control() {chkDTR, chkRTS, OK, Cancel})
		Controls.Add(Layout)
		AcceptButton = OK
		CancelButton = Cancel
		Text = "Communication settings"
		MyBase.OnLoad(e)
	End Sub
End Class
