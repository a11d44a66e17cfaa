' Keeps a 32-deep stack of event names: StartEvent pushes a name, ExitEvent pops back to the
' previous one, and CurrentEvent names the top after each call. Calls should come in matched
' pairs.
Option Strict On
Imports BelmeTec.Debugging
#Region "Conditionals"

#End Region
Namespace Debugging
Public Module DebugHelpers
	Public InDebug As Boolean = True
	''' <summary>
	''' Slots 0 to 32; the first push lands in slot 1, so slot 0 only gets entries shifted down on
	''' overflow.
	''' </summary>
	Dim Events(32) As String
	Dim CurrentEventId As Short
	Dim CurrentEvent As String

	Public Sub StartEvent(ByVal EventName As String)
		'place in the call stack
		Dim intCounter As Short
		CurrentEventId += CShort(1)
		' On overflow, every entry moves down one slot, dropping the oldest, and the new name
		' takes slot 32.
		If CurrentEventId > 32 Then
			CurrentEventId = CShort(1)
			Do While CurrentEventId <= 32
				Events(CurrentEventId - 1) = Events(CurrentEventId)
				CurrentEventId = CShort(CurrentEventId + 1)
			Loop
			CurrentEventId = 32
		End If
		Events(CurrentEventId) = EventName
		CurrentEvent = EventName
	End Sub

	Public Sub ExitEvent()
		CurrentEventId -= CShort(1)
		If CurrentEventId < 0 Then
			CurrentEventId = 0
		End If
		' Popping from the bottom clamps at 0 and reads slot 0.
		CurrentEvent = Events(CurrentEventId)
	End Sub

	Public Sub ShowError(ByVal ErrNumber As Double, ByVal ErrDesc As String, ByVal ErrSource As String)

	End Sub

	Public Sub ShowExceptions(ByRef myException As Exception)
	End Sub

	Public Function SubmitError(ByVal ErrNumber As Double, ByVal ErrDescription As String, ByVal ErrSource As String, Optional ByVal LineNumber As Long = -1) As Boolean
	End Function

End Module
End Namespace
