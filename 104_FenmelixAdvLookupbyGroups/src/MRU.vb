' Keeps a most-recently-used list of up to five strings in the MRU settings. AddMRU reads the
' stored list through GetCompleteMRUList, puts the new value first, skips its older copy and
' rewrites the slots in order.
Imports Act.Framework
Imports Fenmelix.ACTExpo

Public Class MRU
	Friend Shared Sub AddMRU(ByVal val As String)
		If val IsNot Nothing Then
			Dim updatedLst As New List(Of String)
			Dim mruList As List(Of String) = GetCompleteMRUList()
			Dim i As Integer

			updatedLst.Add(val)
			For i = 0 To mruList.Count - 1
				If mruList(i) <> val Then updatedLst.Add(mruList(i))
				' Caps the list at the five slots. For example, a new value plus five distinct old
				' ones keeps four of the old ones, and the oldest is lost.
				If updatedLst.Count >= 5 Then
					Exit For
				End If
			Next
			For i = 0 To updatedLst.Count - 1
				Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.MRU(i), updatedLst(i), ApplicationSettings.Location.User)
			Next
		End If
	End Sub

	Friend Shared Function GetCompleteMRUList() As List(Of String)
		Dim result As New List(Of String)
		Dim i As Integer
		Dim oldfile As String

		For i = 0 To 4
			oldfile = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MRU(i), ApplicationSettings.Location.User)
			If oldfile IsNot Nothing Then result.Add(oldfile)
		Next
		Return result
	End Function
End Class
