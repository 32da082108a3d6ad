' Mirrors the company flow for contact fields: it finds each configured target field's combo box
' on the contact details view and adds an extra dropdown button. It also opens a popup of static
' lists chosen by a reference field's value. DisplayContactDDList resolves the controls through
' GetContactControl and ShowContactDDButton wires each button to ContactButton_Click. The handler
' finds the owning NuPicklistControl, looks up the list for its field, and reads the reference
' value from the screen or the current contact. The module field dd holds the single popup shared
' by all buttons in this module.
Option Explicit On 
Imports Fenmelix.ActUI
Imports Act.Framework

Module modContactTreatList

    ''' <summary>
    ''' Returns the control's screen rectangle in the RECT passed by reference; it is used to anchor
    ''' the popup.
    ''' </summary>
    Private Declare Function GetWindowRect Lib "user32" (ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Integer
    ''' <summary>
    ''' Holds the popup from the last click so the next click can hide it or dispose of it before
    ''' creating a new one.
    ''' </summary>
    Private dd As frmDD
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Unlike the company version, this builds a new details view on every call and then adds
    ''' buttons for each list whose target field resolves to a layout control.
    ''' </summary>
    Public Sub DisplayContactDDList()
        'did the listManager load correctly?
        If Plugin.ContactListsManager Is Nothing Then
            Plugin.ContactListsManager = LoadSaveSettings.LoadLists(Plugin.sContactListFile)
        End If

        If Not Plugin.ContactListsManager Is Nothing Then
            Plugin.cv = New ContactDetailsView(Plugin.ACTAPPL)
            Dim i As Integer
            Dim lists() As clsList = Plugin.ContactListsManager.GetLists
            If Not lists Is Nothing Then
                For i = 0 To lists.GetUpperBound(0)
                    Dim f As Act.Framework.Contacts.ContactFieldDescriptor = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(lists(i).TargetField)
                    ' Short-circuiting keeps a missing descriptor away from GetContactControl and
                    ' sends that list to the error log.
                    Dim ctrlTarget As Object = If(f Is Nothing, Nothing, GetContactControl(Plugin.cv, f))
                    If Not ctrlTarget Is Nothing Then
                        ShowContactDDButton(ctrlTarget, f.Name)
                    Else
                        Plugin.ErrorLog.Write("Unable to get ctrlTarget for " & lists(i).TargetField)
                    End If
                Next i
            End If
        End If
    End Sub

    Private Sub ShowContactDDButton(ByVal ctrl As System.Windows.Forms.Control, ByVal fieldname As String)
        Try
            ' A control whose first child is not a GenericComboBox, or one that throws while its
            ' children are being inspected, reaches the log line.
            If ctrl.Controls(0).GetType.ToString = "Act.Shared.Windows.Forms.GenericComboBox" Then
                Dim found As Boolean
                ' The "ExpoADL" name check lets this routine run again on the same combo box
                ' without adding a second button.
                For Each ctrl1 As Control In ctrl.Controls(0).Controls
                    If ctrl1.Name = "ExpoADL" Then
                        found = True
                        Exit For
                    End If
                Next
                If found = False Then
                    Dim ctrlb As Object = ctrl.Controls(0)
                    ' The geometry of child index 1 is copied while DropDownVisible is True, and
                    ' the flag is switched back off before the new button takes that slot.
                    ctrlb.DropDownVisible = True
                    Dim btn As New Act.Shared.Windows.Forms.ThemedComboBoxButton
                    btn.Name = "ExpoADL"
                    btn.Size = ctrlb.controls(1).size
                    btn.Left = ctrlb.controls(1).left
                    btn.Top = ctrlb.controls(1).Top
                    ctrlb.DropDownVisible = False
                    ctrlb.Controls.Add(btn)

                    btn.BringToFront()

                    ' The remove and add pair guarantees a single click subscription on the
                    ' button.
                    RemoveHandler btn.Click, AddressOf ContactButton_Click
                    AddHandler btn.Click, AddressOf ContactButton_Click
                    Exit Sub
                End If
            End If
        Catch ex As Exception

        End Try
        Plugin.ErrorLog.Write("Unable to find DD Button for " & fieldname & ".")
    End Sub

    ''' <summary>
    ''' Requires authorization; an unauthorized user sees the modal trial form instead.
    ''' </summary>
    Private Sub ContactButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Plugin.ThisAddon.IsCurrentlyAuthorized Then
            'Get the Button and it's Parent (in order to show the DD List correctly)
            Dim ctrl As System.Windows.Forms.Control = sender.parent
            Dim ctrlMaster As Object = GetMasterContactControl(sender)

            'Get List corresponding to this Control
            Dim fld As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            Dim fldRef As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            Dim lstDDNames() As String = Nothing
            Dim lstDD() As clsStaticList = Nothing
            Dim sFieldRef As String = ""
            'Is there a List Visible? If yes, hide it and exit
            If Not dd Is Nothing Then
                If dd.Visible Then
                    dd.Visible = False
                    Exit Sub
                End If
            End If

            'Get Master control and fields
            Try
                ' This is a late-bound read; a Nothing master control makes it throw, which is
                ' logged, and the flow continues with fld Nothing.
                fld = ctrlMaster.ContactFieldDescriptor
            Catch ex As Exception
                Plugin.ErrorLog.Write("Cannot get ContactFieldDescriptor of Master control")
            End Try
            If Not fld Is Nothing Then
                'Get lists (which has target field identical to referenced field)
                Dim l As clsList = Plugin.ContactListsManager.GetList(fld.Name)
                If Not l Is Nothing Then
                    Try
                        fldRef = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(l.ReferenceField, True)
                    Catch ex As Exception
                        Plugin.ErrorLog.Write("Unable to get reference field descriptor in ContactButton_Click")
                    End Try
                    If Not fldRef Is Nothing Then
                        'Get Reference control
                        Dim dx As ActMonitor.ACTFieldControl = Nothing
                        Try
                            ' The live value in the field's on-screen control wins; when no
                            ' control is available, the stored field of the current contact is
                            ' read.
                            dx = ActMonitor.LayoutFieldManager.GetControl(fldRef)
                            If Not dx Is Nothing Then
                                sFieldRef = dx.Value
                            End If
                        Catch ex As Exception

                        End Try

                        If dx Is Nothing Then
                            'read the field value from the current record
                            sFieldRef = fldRef.GetValue(Plugin.ACTAPPL.ApplicationState.CurrentContact)
                        End If

                        'Get list names allowed for the current selected record
                        lstDDNames = l.GetListNames(sFieldRef)
                        ' The configured default list is the fallback when the reference value
                        ' maps to no names, but only if that default is not an empty string.
                        If lstDDNames Is Nothing AndAlso l.DefaultList <> String.Empty Then
                            ReDim lstDDNames(0)
                            lstDDNames(0) = l.DefaultList
                        End If
                        If Not lstDDNames Is Nothing Then
                            'Get static lists
                            lstDD = Plugin.StaticListsManager.GetStaticLists(lstDDNames)
                        End If
                    Else
                        Plugin.ErrorLog.Write("ContactFieldDescriptor of Ref field is nothing")
                    End If
                Else
                    ' With no list configured for this field, the clicked button is hidden so that
                    ' it cannot be used again.
                    sender.Visible = False
                End If
            Else
                Plugin.ErrorLog.Write("ContactFieldDescriptor of Master control is nothing")
            End If
            If Not lstDDNames Is Nothing Then

                Dim r As RECT
                Dim ret As Integer = GetWindowRect(ctrl.Handle, r)
                If Not dd Is Nothing Then dd.Dispose()
                ' The popup's top-left corner is the control's screen Left and its Top plus
                ' Height, and its width equals the control's width, so it drops down directly
                ' beneath the field.
                dd = New frmDD(fld, ctrl, lstDD, r.Left, r.Top + ctrl.Height, ctrl.Width)
                dd.TopMost = True
                dd.Show()
            Else
                Try
                    ' A missing fldRef makes DisplayName throw, and the catch falls back to a
                    ' message without the field name.
                    If sFieldRef = String.Empty Then
                        MessageBox.Show("There is no Advanced Dropdown List specified when field '" & fldRef.DisplayName & "' is blank (see Default Static List).", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        MessageBox.Show("There is no Advanced Dropdown List specified when field '" & fldRef.DisplayName & "' has a value of '" & sFieldRef & "'", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Catch exx As Exception
                    MessageBox.Show("There is no Advanced Dropdown List specified for this value of the reference field", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

            End If
        Else
            Dim frmta As New FormTrial
            frmta.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Returns the first match from the top panel and then from the user tabs in array order, or
    ''' Nothing when the top panel itself is missing.
    ''' </summary>
    Private Function GetContactControl(ByVal cv As ContactDetailsView, ByVal f As Act.Framework.Contacts.ContactFieldDescriptor) As Object
        Dim ctrlTarget As Object
        Dim i As Integer
        Dim pnl As ContactTopPanel = cv.TopPanel

        If Not pnl Is Nothing Then
            ctrlTarget = pnl.LayoutControl(f)
            If Not ctrlTarget Is Nothing Then Return ctrlTarget

            Dim tabs() As ContactUserTab = cv.UsersTab
            If Not tabs Is Nothing Then
                For i = 0 To tabs.GetUpperBound(0)
                    ctrlTarget = tabs(i).LayoutControl(f)
                    If Not ctrlTarget Is Nothing Then Return ctrlTarget
                Next i
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Recursively returns the first ThemedComboBoxButton in the control's subtree, checking the
    ''' control itself first.
    ''' </summary>
    Private Function GetDDButton(ByVal ctrl As Windows.Forms.Control) As System.Windows.Forms.Control
        If ctrl.GetType.ToString = "Act.Shared.Windows.Forms.ThemedComboBoxButton" Then Return ctrl
        Dim i As Integer
        Dim ctrlReturn As Object
        For i = 0 To ctrl.Controls.Count - 1
            ctrlReturn = GetDDButton(ctrl.Controls(i))
            If Not ctrlReturn Is Nothing Then Return ctrlReturn
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Looks for a NuPicklistControl among the first three ancestors of the button, closest first.
    ''' </summary>
    Private Function GetMasterContactControl(ByVal ctrl As System.Windows.Forms.Control)
        If ctrl.Parent.GetType.ToString = "Act.UI.PickList.NuPicklistControl" Then Return ctrl.Parent
        If ctrl.Parent.Parent.GetType.ToString = "Act.UI.PickList.NuPicklistControl" Then Return ctrl.Parent.Parent
        If ctrl.Parent.Parent.Parent.GetType.ToString = "Act.UI.PickList.NuPicklistControl" Then Return ctrl.Parent.Parent.Parent
        Return Nothing
    End Function

End Module
