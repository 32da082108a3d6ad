' Moves lookup schemes between scheme files and the main form. Save serializes a Scheme to a file.
' LoadInInterface deserializes one and rebuilds the form's include and exclude lists and radio
' buttons. GetCurrentScheme reads the form back into a Scheme. Special entries appear as fixed
' text labels and are stored as the ALLCONTACTS_ID and CURRENT_LOOKUP_ID GUIDs, so the label
' strings must match in both directions.
Imports Act.Framework
Imports Fenmelix.ACTExpo.Windows

Public Class SchemeManager
	Public Const EXTENSION As String = ".ALG"
	''' <summary>
	''' This is copied from Plugin.SchemeFolder once, when the class is first initialized.
	''' </summary>
	Public Shared FOLDER As String = Plugin.SchemeFolder

	Public Shared Function Save(ByVal Scheme As Scheme, ByVal FileName As String) As Boolean
		Return Serialization.Serialization.Serialize(GetType(Scheme), Scheme, FileName)
	End Function

	Public Shared Sub LoadInInterface(ByVal FileName As String, ByVal frm As frmMain)
		Dim Scheme As Scheme = GetScheme(FileName)
		Dim lstGuid As New List(Of Guid)

		If Scheme IsNot Nothing Then
			frm.lstIn.Items.Clear()
			frm.lstOut.Items.Clear()
			If Scheme.InGroupsList IsNot Nothing Then
				For Each g As Guid In Scheme.InGroupsList
					If g.CompareTo(Plugin.ALLCONTACTS_ID) = 0 Then
						frm.lstIn.Items.Add("[ All contacts ]")
					ElseIf g.CompareTo(Plugin.CURRENT_LOOKUP_ID) = 0 Then
						frm.lstIn.Items.Add("[ Current Lookup ]")
					Else
						' Real group IDs are collected and added after the special labels. A saved
						' order of group A, then Current Lookup, therefore reloads as Current
						' Lookup, then group A.
						lstGuid.Add(g)
					End If
				Next
				If lstGuid.Count > 0 Then
					' Groups are fetched in one call and added as Group objects, so
					' GetCurrentScheme can read their IDs back.
					Dim lstGroups As Groups.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, lstGuid.ToArray)
					For Each gr As Groups.Group In lstGroups
						frm.lstIn.Items.Add(gr)
					Next
				End If
				If Scheme.OutGroupsList IsNot Nothing Then
					lstGuid = New List(Of Guid)
					For Each g As Guid In Scheme.OutGroupsList
						' The exclude side recognises only the Current Lookup marker; any other
						' GUID is looked up as a group.
						If g.CompareTo(Plugin.CURRENT_LOOKUP_ID) = 0 Then
							frm.lstOut.Items.Add("[ Current Lookup ]")
						Else
							lstGuid.Add(g)
						End If
					Next
					If lstGuid.Count > 0 Then
						Dim lstGroups As Groups.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, lstGuid.ToArray)
						For Each gr As Groups.Group In lstGroups
							frm.lstOut.Items.Add(gr)
						Next
					End If
				End If
				If Scheme.IntersectIn Then
					frm.rbIntersectIn.Checked = True
				Else
					frm.rbCombineIn.Checked = True
				End If
				If Scheme.IntersectOut Then
					frm.rbIntersectOut.Checked = True
				Else
					frm.rbCombineOut.Checked = True
				End If
			End If
		Else
			Throw New Exception("Invalid scheme file")
		End If
	End Sub

	''' <summary>
	''' A failed deserialization is replaced by an empty Scheme, whose lists are Nothing.
	''' </summary>
	Private Shared Function GetScheme(ByVal FileName As String) As Scheme
		Dim s As Scheme = _
			Serialization.Serialization.Deserialize(GetType(Scheme), FileName)
		If s Is Nothing Then
			s = New Scheme
		End If
		Return s
	End Function

	Public Shared Function GetCurrentScheme(ByVal frm As frmMain) As Scheme
		Dim s As New Scheme
		Dim i As Integer

		' An empty include list gives Nothing instead of a Scheme.
		If frm.lstIn.Items.Count = 0 Then Return Nothing

		Dim lstGuid As New List(Of Guid)
		For i = 0 To frm.lstIn.Items.Count - 1
			If TypeOf frm.lstIn.Items(i) Is Act.Framework.Groups.Group Then
				lstGuid.Add(CType(frm.lstIn.Items(i), Groups.Group).ID)
			Else
				' Non-group items are matched by their text, which must equal the labels
				' LoadInInterface adds. Other strings are dropped.
				If frm.lstIn.Items(i).ToString = "[ All contacts ]" Then
					lstGuid.Add(Plugin.ALLCONTACTS_ID)
				ElseIf frm.lstIn.Items(i).ToString = "[ Current Lookup ]" Then
					lstGuid.Add(Plugin.CURRENT_LOOKUP_ID)
				End If
			End If
		Next
		Dim lstGuid2 As New List(Of Guid)
		For i = 0 To frm.lstOut.Items.Count - 1
			If TypeOf frm.lstOut.Items(i) Is Act.Framework.Groups.Group Then
				lstGuid2.Add(CType(frm.lstOut.Items(i), Groups.Group).ID)
			Else
				If frm.lstOut.Items(i).ToString = "[ Current Lookup ]" Then
					lstGuid2.Add(Plugin.CURRENT_LOOKUP_ID)
				End If
			End If
		Next
		s.InGroupsList = lstGuid
		s.OutGroupsList = lstGuid2

		' Only the Intersect buttons are stored; False selects the Combine option on reload.
		s.IntersectIn = frm.rbIntersectIn.Checked
		s.IntersectOut = frm.rbIntersectOut.Checked

		Return s
	End Function
End Class
