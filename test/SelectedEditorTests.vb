Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports Xunit

Public Class SelectedEditorTests
	''' <summary>
	''' xUnit makes a new instance for each test, so each Fact starts from the component's defaults.
	''' </summary>
	Private ReadOnly Component As New ABComTCPNet.ABComTCP

	' Opens the property's editor as a PropertyGrid does; a timer answers the modal dialog.
	Private Function Edit(ByVal Name As String, Optional ByVal OK As Boolean = True, Optional ByVal WithService As Boolean = True) As Object
		Dim Grid As New PropertyGrid With {.SelectedObject = Component}
		Dim Item As GridItem = Grid.SelectedGridItem.Parent.GridItems(Name)
		Dim Services As New ServiceContainer
		' Mono's grid view, inside the grid's first control, is its editor service.
		If WithService Then Services.AddService(GetType(IWindowsFormsEditorService), Grid.Controls(0).Controls.OfType(Of IWindowsFormsEditorService).First)
		' EditValue blocks in the modal dialog, so a timer tick on the same message loop answers
		' it after the dialog has opened.
		Dim Timer As New Timer With {.Interval = 100}
		AddHandler Timer.Tick, Sub()
			Dim Dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
			Dim Controls = Dialog.Controls(0).Controls
			' Only the first box, DTR, is ticked, so RTS stays False, and on Cancel the tick is
			' dropped.
			Controls.OfType(Of CheckBox).First.Checked = True
			If OK Then
				For i = 0 To 5 : Controls.OfType(Of ComboBox).ElementAt(i).Text = Split("COM3 19200 7 Even Two XOnXOff")(i) : Next
			End If
			CType(If(OK, Dialog.AcceptButton, Dialog.CancelButton), Button).PerformClick()
		End Sub
		Timer.Start()
		' EditValue's result is returned without being set on the property, so Settings shows only
		' what the editor writes itself.
		Edit = Item.PropertyDescriptor.GetEditor(GetType(UITypeEditor)).EditValue(Item, Services, Item.Value)
		Timer.Dispose()
	End Function

	Private Function Settings() As String
		With Component
			' Enums join by name and booleans as True or False, so the defaults give COM1 9600 8
			' None One None False False.
			Return String.Join(" ", { .CommPort, .CommBaudRate, .CommDataBits, .CommParity, .CommStopBits, .CommHandshaking, .CommDTREnable, .CommRTSEnable})
		End With
	End Function

	<Fact> Sub OkWritesEverySettingBackAndReturnsTheOpenedOne()
		Assert.Equal("19200,Even,7,Two", Edit("CommSettings"))
		Assert.Equal("COM3 19200 7 Even Two XOnXOff True False", Settings())
		Assert.Equal("COM3", Edit("CommPort"))
		Assert.Equal(19200, Edit("CommBaudRate"))
		Assert.Equal(7, Edit("CommDataBits"))
	End Sub

	<Fact> Sub CancelOrNoEditorServiceChangesNothing()
		' The baud rate changes, but the CommSettings string keeps its default, which both Cancel
		' and the missing service return unchanged.
		Component.CommBaudRate = 4800
		Dim Before As String = Settings()
		Assert.Equal("9600,None,8,One", Edit("CommSettings", False))
		Assert.Equal("9600,None,8,One", Edit("CommSettings", WithService:=False))
		Assert.Equal(Before, Settings())
	End Sub
End Class
