' Design-time property editor that opens a modal serial-port settings dialog for an ABComTCP
' component. It copies the component's current comm properties into the dialog and shows it. On OK
' it writes every edited setting straight back to the component, then returns the value for
' whichever property was opened, so one editor serves several properties.
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.ComponentModel

'----------------------------------------------------------------------------------------------------------------------
Friend Class SelectedEditor
	Inherits UITypeEditor

'----------------------------------------------------------------------------------------------------------------------
	Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
		' Modal makes the property grid show an ellipsis button that calls EditValue.
		Return UITypeEditorEditStyle.Modal
	End Function

'----------------------------------------------------------------------------------------------------------------------
	Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
		Dim edSvc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
		Dim result As Object
		' With no editor service available, the incoming value is returned unchanged.
		If edSvc Is Nothing Then

			result = value
		Else
			' The opened property's name is matched against the four names below.
			Dim PropertyName As String = context.PropertyDescriptor.Name
			' The cast requires the component being edited to be an ABComTCP.
			Dim ABComTCP As ABComTCP = CType(context.Instance, ABComTCP)

			Dim frmShow As New CommSettings
			frmShow.CommPort = ABComTCP.CommPort
			frmShow.BaudRate = ABComTCP.CommBaudRate
			frmShow.Bits = ABComTCP.CommDataBits
			' Enums go to the dialog as member names, so Parity.Even becomes "Even"; the parses
			' below turn them back into enum values.
			frmShow.Parity = System.Enum.GetName(GetType(System.IO.Ports.Parity), ABComTCP.CommParity)
			frmShow.StopBit = System.Enum.GetName(GetType(System.IO.Ports.StopBits), ABComTCP.CommStopBits)
			frmShow.FlowControl = System.Enum.GetName(GetType(System.IO.Ports.Handshake), ABComTCP.CommHandshaking)
			frmShow.DTR = ABComTCP.CommDTREnable
			frmShow.RTS = ABComTCP.CommRTSEnable
			frmShow.ShowDialog()
			frmShow.Dispose()
			' On cancel the original value comes back and the component is left untouched.
			If frmShow.DialogResult <> DialogResult.OK Then Return value
			' For example, 9600, "None", 8 and "One" give "9600,None,8,One".
			Dim CommSettingValue As String = (frmShow.BaudRate & "," & frmShow.Parity & "," & frmShow.Bits & "," & frmShow.StopBit)

			' All eight settings are assigned here, so other properties change even though only
			' one value is returned.
			ABComTCP.CommPort = frmShow.CommPort
			ABComTCP.CommBaudRate = CInt(frmShow.BaudRate)
			ABComTCP.CommDataBits = CInt(frmShow.Bits)
			ABComTCP.CommParity = CType(System.Enum.Parse(GetType(System.IO.Ports.Parity), frmShow.Parity), IO.Ports.Parity)
			ABComTCP.CommStopBits = CType(System.Enum.Parse(GetType(System.IO.Ports.StopBits), frmShow.StopBit), IO.Ports.StopBits)
			ABComTCP.CommHandshaking = CType(System.Enum.Parse(GetType(System.IO.Ports.Handshake), frmShow.FlowControl), IO.Ports.Handshake)
			ABComTCP.CommDTREnable = frmShow.DTR
			ABComTCP.CommRTSEnable = frmShow.RTS

			' CommPort and CommSettings return strings, while the baud rate and data bits return
			' integers.
			If PropertyName = "CommPort" Then
				result = frmShow.CommPort
			ElseIf PropertyName = "CommSettings" Then
				result = CommSettingValue
			ElseIf PropertyName = "CommBaudRate" Then
				result = CInt(frmShow.BaudRate)
			ElseIf PropertyName = "CommDataBits" Then
				result = CInt(frmShow.Bits)
			End If
		End If
		Return result
	End Function

'----------------------------------------------------------------------------------------------------------------------
End Class
'----------------------------------------------------------------------------------------------------------------------
