Public Class FormPB
	Inherits System.Windows.Forms.Form
	Public Type As Operation
	Enum Operation
		Purge
		Report
	End Enum
	Dim thPurge As New ThreadPurge
	Dim thReport As New ThreadReport

	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub FormPB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The flag is not a member of this form, so it is cleared on each load. Otherwise a
		' cancel from an earlier run would stop the new one at once.
		OperationCancelled = False
		If Common.CurrentView.GetCurrentView = Common.CurrentView.ViewType.ContactDetail OrElse _
		   Common.CurrentView.GetCurrentView = Common.CurrentView.ViewType.ContactList Then
			' Only in contact detail or list view does the All lookup switch to every contact
			' before the scan starts.
			If iLookup = Plugin.Lookup.All Then
				ACTAPPL.UILookupManager.LookupAllContacts()
			End If
		End If

		' Type has to be set before the form is shown, because Load reads it to pick the
		' worker.
		Select Case Me.Type
			Case Operation.Purge
				thPurge.frm = Me					'Restarting the scan restarts always from 0/0
				thPurge.Go()

			Case Operation.Report
				thReport.frm = Me
				thReport.Go()

		End Select
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		' btnCancel is also the form's CancelButton, so pressing Esc takes this path too.
		OperationCancelled = True
		Me.Close()
	End Sub

	Delegate Sub RefreshViewsDel(ByVal value As String)
	Sub RefreshViews(ByVal value As String)
		If ACTAPPL.InvokeRequired Then
			Dim d As New RefreshViewsDel(AddressOf RefreshViews)
			ACTAPPL.Invoke(d, New Object() {value})
		Else
			ACTAPPL.RefreshLoadedViews()
		End If
	End Sub

	Delegate Sub DeleteHistoryRecordDel(ByVal value As Act.Framework.Histories.History)
	Sub DeleteHistoryRecord(ByVal value As Act.Framework.Histories.History)
		' Invoke blocks the worker until the delete has run on the UI thread, so deletes
		' happen one at a time and in call order.
		If ACTAPPL.InvokeRequired Then
			Dim d As New DeleteHistoryRecordDel(AddressOf DeleteHistoryRecord)
			ACTAPPL.Invoke(d, New Object() {value})
		Else
			ACTAPPL.ActFramework.Histories.DeleteHistory(value)
		End If
	End Sub

	Delegate Sub DeleteNoteRecordForContactDel(ByVal c As Act.Framework.Contacts.Contact, ByVal n As Act.Framework.Notes.Note)
	Sub DeleteNoteRecordForContact(ByVal c As Act.Framework.Contacts.Contact, ByVal n As Act.Framework.Notes.Note)
		If ACTAPPL.InvokeRequired Then
			Dim d As New DeleteNoteRecordForContactDel(AddressOf DeleteNoteRecordForContact)
			ACTAPPL.Invoke(d, New Object() {c, n})
		Else
			' A note linked to this contact alone is deleted outright. A note shared with others
			' (contacts, groups or companies) is only unlinked from this contact, so they keep it.
			If n.ContactCount = 1 AndAlso n.GroupCount = 0 AndAlso n.CompanyCount = 0 Then
				ACTAPPL.ActFramework.Notes.DeleteNote(n)		'No need to DeleteNoteForContact because the note memo is in the Contact table. Deleting the note deletes the memo. No need to update contact.
			Else
				ACTAPPL.ActFramework.Notes.DeleteNoteForContact(c, n)
			End If
		End If
	End Sub

	Delegate Sub DeleteNoteRecordForGroupDel(ByVal g As Act.Framework.Groups.Group, ByVal n As Act.Framework.Notes.Note)
	Sub DeleteNoteRecordForGroup(ByVal g As Act.Framework.Groups.Group, ByVal n As Act.Framework.Notes.Note)
		If ACTAPPL.InvokeRequired Then
			Dim d As New DeleteNoteRecordForGroupDel(AddressOf DeleteNoteRecordForGroup)
			ACTAPPL.Invoke(d, New Object() {g, n})
		Else
			' A note linked to this group alone deletes the whole note, otherwise the note
			' is only unlinked from this group.
			If n.ContactCount = 0 AndAlso n.GroupCount = 1 AndAlso n.CompanyCount = 0 Then
				ACTAPPL.ActFramework.Notes.DeleteNote(n)		'No need to DeleteNoteForGroup because the note memo is in the Contact table. Deleting the note deletes the memo. No need to update contact.
			Else
				ACTAPPL.ActFramework.Notes.DeleteNoteForGroup(g, n)
			End If
		End If
	End Sub

	Delegate Sub DeleteNoteRecordForCompanyDel(ByVal cpy As Act.Framework.Companies.Company, ByVal n As Act.Framework.Notes.Note)
	Sub DeleteNoteRecordForCompany(ByVal cpy As Act.Framework.Companies.Company, ByVal n As Act.Framework.Notes.Note)
		If ACTAPPL.InvokeRequired Then
			Dim d As New DeleteNoteRecordForCompanyDel(AddressOf DeleteNoteRecordForCompany)
			ACTAPPL.Invoke(d, New Object() {cpy, n})
		Else
			' A note linked to this company alone is deleted, otherwise only this
			' company's link is removed.
			If n.ContactCount = 0 AndAlso n.CompanyCount = 1 AndAlso n.GroupCount = 0 Then
				ACTAPPL.ActFramework.Notes.DeleteNote(n)		'No need to DeleteNoteForCompany because the note memo is in the Contact table. Deleting the note deletes the memo. No need to update contact.
			Else
				ACTAPPL.ActFramework.Notes.DeleteNoteForCompany(cpy, n)
			End If
		End If
	End Sub

	Delegate Sub UpdatelblContactCountDel(ByVal value As String)
	Public Sub UpdatelblContactCount(ByVal value As String)
		If lblContactCount.InvokeRequired Then
			Dim d As New UpdatelblContactCountDel(AddressOf UpdatelblContactCount)
			lblContactCount.Invoke(d, New Object() {value})
		Else
			lblContactCount.Text = value
		End If
	End Sub

	Delegate Sub UpdatelblHistoryCountDel(ByVal value As String)
	Public Sub UpdatelblHistoryCount(ByVal value As String)
		If lblHistoryCount.InvokeRequired Then
			Dim d As New UpdatelblHistoryCountDel(AddressOf UpdatelblHistoryCount)
			lblHistoryCount.Invoke(d, New Object() {value})
		Else
			lblHistoryCount.Text = value
		End If
	End Sub

	Delegate Sub UpdatePBHistoryDel(ByVal value As Integer)
	Public Sub UpdatePB(ByVal value As Integer)
		If pbHistory.InvokeRequired Then
			Dim d As New UpdatePBHistoryDel(AddressOf UpdatePB)
			pbHistory.Invoke(d, New Object() {value})
		Else
			' Value must stay between pbHistory.Minimum and Maximum, or the setter throws.
			pbHistory.Value = value
		End If
	End Sub

	Delegate Sub UpdatebtnCancelDel(ByVal value As String)
	Public Sub UpdatebtnCancel(ByVal txt As String)
		If btnCancel.InvokeRequired Then
			Dim d As New UpdatebtnCancelDel(AddressOf UpdatebtnCancel)
			btnCancel.Invoke(d, New Object() {txt})
		Else
			btnCancel.Text = txt
		End If
	End Sub

	''' <summary>Closes the window as its Cancel button does, on the window's thread (the report's OK).</summary>
	Public Sub ClickBtnCancel()
		If btnCancel.InvokeRequired Then
			btnCancel.Invoke(New MethodInvoker(AddressOf ClickBtnCancel))
		Else
			btnCancel_Click(Nothing, Nothing)
		End If
	End Sub
End Class
