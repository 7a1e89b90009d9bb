''' <summary>
''' Shows a new ABComTCP in a full-window property grid for editing.
''' </summary>
Module Example
	Sub Main()
		Dim Form As New Form With {.Text = "ABComTCP"}
		Form.Controls.Add(New PropertyGrid With {.Dock = DockStyle.Fill, .SelectedObject = New ABComTCPNet.ABComTCP})
		Application.Run(Form)
	End Sub
End Module
