Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.IO.Ports

' The communication component's serial-port settings; SelectedEditor edits the four that carry it.
Public Class ABComTCP
	Inherits Component

	''' <summary>
	''' From a property grid, each of these four opens the SelectedEditor dialog, and the tests show
	''' OK writing back every setting, whatever property opened it.
	''' </summary>
	<Editor(GetType(SelectedEditor), GetType(UITypeEditor))> Public Property CommPort As String = "COM1"
	''' <summary>
	''' A comma-joined baud rate, parity, data bits and stop bits, such as 19200,Even,7,Two after
	''' the tests' OK edit.
	''' </summary>
	<Editor(GetType(SelectedEditor), GetType(UITypeEditor))> Public Property CommSettings As String = "9600,None,8,One"
	<Editor(GetType(SelectedEditor), GetType(UITypeEditor))> Public Property CommBaudRate As Integer = 9600
	<Editor(GetType(SelectedEditor), GetType(UITypeEditor))> Public Property CommDataBits As Integer = 8
	''' <summary>
	''' Parity and handshaking default to None, the zero value of each enum.
	''' </summary>
	Public Property CommParity As Parity
	Public Property CommStopBits As StopBits = StopBits.One
	Public Property CommHandshaking As Handshake
	Public Property CommDTREnable As Boolean
	Public Property CommRTSEnable As Boolean
End Class
