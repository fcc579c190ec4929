''' <summary>
''' Shows a message box whose owner is a 1x1 form made topmost, so the dialog comes up above other
''' windows. The helper form is then disposed and the button the user chose is returned.
''' </summary>
Public Class ClsTopMostMessageBox
	Public Shared Function Show(ByVal message As String, ByVal title As String, ByVal buttons As MessageBoxButtons, ByVal icons As MessageBoxIcon) As DialogResult
		Dim mbForm As New Form
		mbForm.Size = New System.Drawing.Size(1, 1)
		mbForm.StartPosition = FormStartPosition.Manual
		Dim rect As Rectangle = SystemInformation.VirtualScreen
		mbForm.Location = New Point(rect.Bottom + 10, rect.Right + 10)
		mbForm.Show()
		mbForm.Focus()
		mbForm.BringToFront()
		Dim result As DialogResult

		mbForm.TopMost = True
		result = MessageBox.Show(mbForm, message, title, buttons, icons)

		Try
			mbForm.Dispose()
		Catch ex As Exception

		End Try

		Return result
	End Function
End Class
