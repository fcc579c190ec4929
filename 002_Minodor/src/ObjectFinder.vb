''' <summary>
''' Creates objects by type name from the executing assembly through reflection, and returns Nothing
''' if creation throws, after logging at level 999. A name without a dot gets the assembly name as a
''' prefix, cut before any ".biz", so "FrmMain" in assembly "App.biz.X" becomes "App.FrmMain".
''' CreateForm casts that result to a Form.
''' </summary>
Public Class ObjectFinder
	Public Shared Function CreateObjectInstance(ByVal objectName As String) As Object
		Try
			If objectName.LastIndexOf(".") = -1 Then
				Dim nameOfExecutingAssembly As String = Reflection.Assembly.GetExecutingAssembly().GetName().Name
				If InStr(nameOfExecutingAssembly, ".biz") > 0 Then
					nameOfExecutingAssembly = Left(nameOfExecutingAssembly, InStr(nameOfExecutingAssembly, ".biz") - 1)
				End If

				objectName = nameOfExecutingAssembly & "." & objectName
			End If
			If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("CreateObject: ObjectName: " & objectName, 10)
			Dim objectValue As Object = Reflection.Assembly.GetExecutingAssembly.CreateInstance(objectName)

			Return objectValue
		Catch ex As Exception
			If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Ein Fehler ist aufgetreten bei 'CreateObjectInctance: " & ex.Message & vbNewLine, 999)
			Return Nothing
		End Try
	End Function

	Public Shared Function CreateForm(ByVal formName As String) As Windows.Forms.Form
		Return DirectCast(CreateObjectInstance(formName), Windows.Forms.Form)
	End Function
End Class
