' Compares a submitted web form result with an existing record of a given table type, and lets the
' user merge chosen values into that record or decline the import. The constructor only stores its
' inputs. The Load handler copies the submitted values into Data and builds one ListView row for
' each resolvable field, plus optional note, parent-relationship and attachment rows, each tagged
' with what UpdateRecord needs to apply it. The import buttons hand all rows or only the checked
' rows to UpdateRecord, which dispatches on each row's Tag type, saves the record, adds a note
' listing rejected values and closes the dialog. Every closing button except Cancel sets
' ReturnedResult, which holds the outcome for other code to read.
Option Explicit On

Imports System.Collections.Generic
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports System.Windows.Forms

Public Class frmDetailsAndMergeOptions

    ''' <summary>
    ''' The form result under review; its FieldSchema.Data is walked by position in Load, and
    ''' RelationToParent and Attachments feed the extra rows.
    ''' </summary>
    Dim _afr As FormResult
    ''' <summary>
    ''' New FormResultData objects that carry only Value, one for each entry of _afr.Data in the
    ''' same order. Load rewrites some entries (the combined full name), so _afr itself is left
    ''' untouched. Load and UpdateRecord index this list with schema positions, so it must line up
    ''' with _afr.FieldSchema.Data by position.
    ''' </summary>
    Dim Data As List(Of FormResultData)
    ''' <summary>
    ''' The existing record, held as Object and used late-bound. It is cast to Contact, Company,
    ''' Group or Opportunity according to _tt, so _tt must match its real type or those casts throw.
    ''' </summary>
    Dim _record As Object
    ''' <summary>
    ''' Selects both the framework manager that resolves field descriptors and the relationship
    ''' calls used for the parent link.
    ''' </summary>
    Dim _tt As ACTExpo.ACTFunctions.TableType
    ''' <summary>
    ''' Consulted only when _tt is CustomTable. If it is Nothing, no custom-table field resolves and
    ''' only a note row can come from the schema loop.
    ''' </summary>
    Dim _ct As ACTExpo.CustomTable
    Dim _ForValidationImport As Boolean
    ''' <summary>
    ''' Starts as NoDecision, so closing the dialog through Cancel or the window frame reports
    ''' NoDecision. UpdateRecord sets UpdatedExisting, and btnDoNotImport sets NoImportEver.
    ''' </summary>
    Friend ReturnedResult As ACTRecords.DuplicateTreatmentResult = ACTRecords.DuplicateTreatmentResult.NoDecision

    ''' <summary>
    ''' Only stores the arguments; Data and the rows are built in Load, so the form must have loaded
    ''' before UpdateRecord can run.
    ''' </summary>
    Public Sub New(ByVal afr As FormResult, ByVal Record As Object, ByVal tt As ACTExpo.ACTFunctions.TableType, ByVal ct As ACTExpo.CustomTable, ByVal ForValidationImport As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _afr = afr
        _record = Record
        _tt = tt
        _ct = ct
        _ForValidationImport = ForValidationImport
    End Sub

    ''' <summary>
    ''' Builds the comparison rows. The column layout is schema index, field label, incoming value,
    ''' existing value. A row's Tag is a field descriptor, the note marker string, the relationship
    ''' object or the attachment list, and UpdateRecord switches on that type.
    ''' </summary>
    Friend Sub frmMerge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim FirstNameFound, LastNameFound As Boolean

        ' Rebuilt on each Load, so any name rewriting below starts again from the original
        ' submitted values.
        Data = New List(Of FormResultData)

        For Each f As FormResultData In _afr.Data
            Dim frd As New FormResultData()
            frd.Value = f.Value
            Data.Add(frd)

        Next

        If _ForValidationImport Then
            Me.Text = "Validation Result Details"
        End If

        ' Kept outside the loop so that whichever name field arrives second can be combined with
        ' the one seen earlier.
        Dim FirstName, LastName As String
        FirstName = Nothing
        LastName = Nothing

        ' The index i is both the row's text and the index into Data, which is how UpdateRecord
        ' later finds the value behind a row.
        For i As Integer = 0 To _afr.FieldSchema.Data.Count - 1

            Dim dfd As Object = Nothing

            ' Each lookup swallows its exceptions, so a field name the table does not know leaves
            ' dfd as Nothing. Such a field then yields no row unless it is the note field.
            Select Case _tt

                Case ACTExpo.ACTFunctions.TableType.Contact

                    Try
                        dfd = Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptor(_afr.FieldSchema.Data(i).RealName, True)

                    Catch ex As Exception

                    End Try

                Case ACTExpo.ACTFunctions.TableType.Company

                    Try
                        dfd = Plugin.ACTAPPL.ActFramework.Companies.GetFieldDescriptor(_afr.FieldSchema.Data(i).RealName, True)

                    Catch ex As Exception

                    End Try

                Case ACTExpo.ACTFunctions.TableType.Group

                    Try
                        dfd = Plugin.ACTAPPL.ActFramework.Groups.GetFieldDescriptor(_afr.FieldSchema.Data(i).RealName, True)

                    Catch ex As Exception

                    End Try

                Case ACTExpo.ACTFunctions.TableType.Opportunity

                    Try
                        dfd = Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor(_afr.FieldSchema.Data(i).RealName, True)

                    Catch ex As Exception

                    End Try

                Case ACTExpo.ACTFunctions.TableType.CustomTable

                    If _ct IsNot Nothing Then
                        Try
                            dfd = _ct.GetFieldDescriptor(_afr.FieldSchema.Data(i).RealName, True)

                        Catch ex As Exception

                        End Try
                    End If

            End Select

            If Not dfd Is Nothing Then

                ' The row text is i as a string, for example "4"; UpdateRecord converts it back to
                ' an Integer to read Data(4).
                Dim _lvi As New ListViewItem(i)

                _lvi.SubItems.Add(dfd.DisplayName)

                ' Set when the first of the two name fields is seen, so that field gets no row of
                ' its own; its value waits for the second name field.
                Dim DoNotAdd As Boolean = False

                ' A Nothing value yields an empty incoming-value column, and the field still gets
                ' a row.
                If Data(i).Value IsNot Nothing Then
                    Try

                        ' Name merging: for first "Ann" at position 2 and last "Lee" at position
                        ' 5, position 2 is held back with FirstName = "Ann". At position 5 the
                        ' descriptor is swapped for the full-name field, the row shows "Ann Lee",
                        ' and Data(5).Value becomes "Ann Lee", so importing that row writes the
                        ' full name. The same steps apply when the last name comes first.
                        If dfd.name = "TBL_CONTACT.FIRSTNAME" Then

                            FirstNameFound = True
                            FirstName = Data(i).Value.ToString

                            If LastNameFound Then

                                ' The replaced descriptor is the one later stored in Tag and used
                                ' for the existing-value column, so this row targets the full-name
                                ' field and not the first-name field.
                                dfd = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME", True)
                                _lvi.SubItems.Add(String.Format("{0} {1}", FirstName, LastName))
                                _lvi.SubItems(1).Text = "Contact"

                                'Important: We amend the Data so that it will save the full name if it is imported

                                If LastName <> String.Empty Then
                                    ' When LastName is empty, Data keeps only the first name,
                                    ' while the displayed text still has a trailing space ("Ann
                                    ' ").
                                    Data(i).Value = String.Format("{0} {1}", Data(i).Value, LastName)
                                End If

                            Else

                                FirstName = Data(i).Value.ToString
                                DoNotAdd = True

                            End If

                        ElseIf dfd.name = "TBL_CONTACT.LASTNAME" Then

                            LastNameFound = True
                            LastName = Data(i).Value.ToString

                            If FirstNameFound Then

                                dfd = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME", True)
                                _lvi.SubItems.Add(String.Format("{0} {1}", FirstName, LastName))
                                _lvi.SubItems(1).Text = "Contact"

                                'Important: We amend the Data so that it will save the full name if it is imported

                                If FirstName <> String.Empty Then
                                    Data(i).Value = String.Format("{0} {1}", FirstName, Data(i).Value)
                                End If
                            Else
                                DoNotAdd = True
                            End If
                        Else

                            ' Every other field is formatted for display according to its field
                            ' data type. An exception here is swallowed, which leaves the row
                            ' without an incoming-value column.
                            _lvi.SubItems.Add(Display.FormatValueForDisplay1(Data(i).Value, CType(dfd.ACTFieldType, Act.Framework.Database.FieldDataType)))

                        End If

                    Catch ex As Exception

                    End Try

                Else
                    _lvi.SubItems.Add("")
                End If

                ' The existing-value column is added only when the record holds a value; otherwise
                ' the column is left out and shows blank.
                If dfd.GetValue(_record) IsNot Nothing Then
                    _lvi.SubItems.Add(Display.FormatFieldValueForDisplay(dfd, _record))
                End If

                ' A held-back first-name row is dropped here, and the flag is reset for the next
                ' field.
                If DoNotAdd Then

                    DoNotAdd = False

                Else
                    ' Tagging with the descriptor is what makes UpdateRecord treat this row as a
                    ' field write.
                    _lvi.Tag = dfd
                    ListView1.Items.Add(_lvi)
                End If

            Else

                'Need to check if we are treating a note (we need to add it as a row so we detect it as a note) 

                If _afr.FieldSchema.Data(i).DisplayName = Plugin.ACTNOTE Then

                    ' The note field has no descriptor, so it gets a row tagged with the
                    ' Plugin.ACTNOTE string. Its text i lets UpdateRecord fetch the note body from
                    ' Data(i).
                    Dim _lvi As New ListViewItem(i)
                    _lvi.SubItems.Add("Notes")
                    _lvi.SubItems.Add("Note")
                    _lvi.SubItems.Add("")
                    _lvi.Tag = Plugin.ACTNOTE
                    ListView1.Items.Add(_lvi)

                End If

            End If

        Next

        'RELATE TO PARENT

        If _afr.RelationToParent?.ClientDBParentID IsNot Nothing Then

            ' The parent ID is a string; if it does not parse as a Guid, DBGuid stays Nothing and
            ' no relationship row is shown.
            Dim DBGuid() As Guid = Nothing

            Try

                DBGuid = New Guid() {New Guid(_afr.RelationToParent.ClientDBParentID)}

            Catch ex As Exception

            End Try

            If DBGuid IsNot Nothing Then

                Dim _lvi As ListViewItem = Nothing

                ' The outer Select picks the parent's type and the inner one picks the target
                ' type. A pair not listed, or a parent ID that matches no record, leaves _lvi as
                ' Nothing and adds no row. Column three shows the link to be added, and column
                ' four summarises the record's current links.
                Select Case CType(_afr.RelationToParent.ParentEntityType, ACTExpo.ACTFunctions.TableType)

                    Case ACTExpo.ACTFunctions.TableType.Contact

                        Dim c As Act.Framework.Contacts.ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, DBGuid)

                        If c.Count > 0 Then

                            Select Case _tt

                                Case ACTExpo.ACTFunctions.TableType.Company

                                    _lvi = New ListViewItem("")
                                    _lvi.SubItems.Add("Contacts")
                                    _lvi.SubItems.Add(String.Format("+{0}", c(0).FullName))

                                    Dim ClientContacts As Act.Framework.Contacts.ContactList = CType(_record, Act.Framework.Companies.Company).GetContacts(Nothing)

                                    ' Summary wording: 3 existing contacts that include the parent
                                    ' give "3 contacts incl. <name>", 1 contact without it gives
                                    ' "1 other contact", and none gives "None".
                                    If ClientContacts.Count = 0 Then
                                        _lvi.SubItems.Add("None")
                                    ElseIf ClientContacts.Contains(c(0)) Then
                                        _lvi.SubItems.Add(String.Format("{0} contact{1} incl. {2}", ClientContacts.Count, IIf(ClientContacts.Count > 1, "s", ""), c(0).FullName))
                                    Else
                                        _lvi.SubItems.Add(String.Format("{0} other contact{1}", ClientContacts.Count, IIf(ClientContacts.Count > 1, "s", "")))
                                    End If


                                Case ACTExpo.ACTFunctions.TableType.Group

                                    _lvi = New ListViewItem("")
                                    _lvi.SubItems.Add("Contacts")
                                    _lvi.SubItems.Add(String.Format("+{0}", c(0).FullName))

                                    Dim ClientContacts As Act.Framework.Contacts.ContactList = CType(_record, Act.Framework.Groups.Group).GetContacts(Nothing)

                                    If ClientContacts.Count = 0 Then
                                        _lvi.SubItems.Add("None")
                                    ElseIf ClientContacts.Contains(c(0)) Then
                                        _lvi.SubItems.Add(String.Format("{0} Contact{1} incl. {2}", ClientContacts.Count, IIf(ClientContacts.Count > 1, "s", ""), c(0).FullName))
                                    Else
                                        _lvi.SubItems.Add(String.Format("{0} other contact{1}", ClientContacts.Count, IIf(ClientContacts.Count > 1, "s", "")))
                                    End If

                                Case ACTExpo.ACTFunctions.TableType.Opportunity

                                    _lvi = New ListViewItem("")
                                    _lvi.SubItems.Add("Associated Contacts")
                                    _lvi.SubItems.Add(String.Format("+{0}", c(0).FullName))

                                    Dim ClientContacts As Act.Framework.Contacts.ContactList = CType(_record, Act.Framework.Opportunities.Opportunity).GetContacts(Nothing)

                                    If ClientContacts.Count = 0 Then
                                        _lvi.SubItems.Add("None")
                                    ElseIf ClientContacts.Contains(c(0)) Then
                                        _lvi.SubItems.Add(String.Format("{0} contact{1} incl. {2}", ClientContacts.Count, IIf(ClientContacts.Count > 1, "s", ""), c(0).FullName))
                                    Else
                                        _lvi.SubItems.Add(String.Format("{0} other contact{1}", ClientContacts.Count, IIf(ClientContacts.Count > 1, "s", "")))
                                    End If

                            End Select

                        End If

                    Case ACTExpo.ACTFunctions.TableType.Company

                        Dim c As Act.Framework.Companies.CompanyList = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, DBGuid)

                        If c.Count > 0 Then

                            Select Case _tt

                                Case ACTExpo.ACTFunctions.TableType.Contact

                                    _lvi = New ListViewItem("")
                                    _lvi.SubItems.Add("Company")
                                    _lvi.SubItems.Add(c(0).Name)
                                    ' A contact shows its company text field here, with no count,
                                    ' as the comparison value.
                                    _lvi.SubItems.Add(CType(_record, Act.Framework.Contacts.Contact).Company)

                                Case ACTExpo.ACTFunctions.TableType.Opportunity

                                    _lvi = New ListViewItem("")
                                    _lvi.SubItems.Add("Associated Companies")
                                    _lvi.SubItems.Add(String.Format("+{0}", c(0).Name))

                                    Dim ClientCompanies As Act.Framework.Companies.CompanyList = CType(_record, Act.Framework.Opportunities.Opportunity).GetCompanies(Nothing)

                                    If ClientCompanies.Count = 0 Then
                                        _lvi.SubItems.Add("None")
                                    ElseIf ClientCompanies.Contains(c(0)) Then
                                        _lvi.SubItems.Add(String.Format("{0} compan{1} incl. {2}", ClientCompanies.Count, IIf(ClientCompanies.Count > 1, "ies", "y"), c(0).Name))
                                    Else
                                        _lvi.SubItems.Add(String.Format("{0} other compan{1}", ClientCompanies.Count, IIf(ClientCompanies.Count > 1, "ies", "y")))
                                    End If

                            End Select

                        End If

                    Case ACTExpo.ACTFunctions.TableType.Group

                        Dim c As Act.Framework.Groups.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, DBGuid)

                        If c.Count > 0 Then

                            Select Case _tt

                                Case ACTExpo.ACTFunctions.TableType.Contact

                                    _lvi = New ListViewItem("")
                                    _lvi.SubItems.Add("Groups")
                                    _lvi.SubItems.Add(String.Format("+{0}", c(0).Name))

                                    ' Only static group membership is counted for a contact.
                                    Dim ContactStaticGroups As Act.Framework.Groups.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByStaticContact(CType(_record, Act.Framework.Contacts.Contact), Nothing)

                                    If ContactStaticGroups.Count = 0 Then
                                        _lvi.SubItems.Add("None")
                                    ElseIf ContactStaticGroups.Contains(c(0)) Then
                                        _lvi.SubItems.Add(String.Format("{0} group{1} incl. {2}", ContactStaticGroups.Count, IIf(ContactStaticGroups.Count > 1, "s", ""), c(0).Name))
                                    Else
                                        _lvi.SubItems.Add(String.Format("{0} other group{1}", ContactStaticGroups.Count, IIf(ContactStaticGroups.Count > 1, "s", "")))
                                    End If

                                Case ACTExpo.ACTFunctions.TableType.Opportunity

                                    _lvi = New ListViewItem("")
                                    _lvi.SubItems.Add("Associated Groups")
                                    _lvi.SubItems.Add(c(0).Name)

                                    Dim OppGroups As Act.Framework.Groups.GroupList = CType(_record, Act.Framework.Opportunities.Opportunity).GetGroups(Nothing)

                                    If OppGroups.Count = 0 Then
                                        _lvi.SubItems.Add("None")
                                    ElseIf OppGroups.Contains(c(0)) Then
                                        _lvi.SubItems.Add(String.Format("{0} group{1} incl. {2}", OppGroups.Count, IIf(OppGroups.Count > 1, "s", ""), c(0).Name))
                                    Else
                                        _lvi.SubItems.Add(String.Format("{0} other group{1}", OppGroups.Count, IIf(OppGroups.Count > 1, "s", "")))
                                    End If

                            End Select

                        End If

                    Case ACTExpo.ACTFunctions.TableType.Opportunity

                        Dim c As Act.Framework.Opportunities.OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, DBGuid)

                        If c.Count > 0 Then

                            Select Case _tt

                                Case ACTExpo.ACTFunctions.TableType.Contact

                                    _lvi = New ListViewItem("")
                                    _lvi.SubItems.Add("Opportunities")
                                    _lvi.SubItems.Add(String.Format("+{0}", c(0).Name))

                                    ' The record's ID is read late-bound and cast to Guid to query
                                    ' the opportunities linked to the contact.
                                    Dim ContactAssocOpps As Act.Framework.Opportunities.OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByContact(CType(_record.ID, Guid), Nothing, Nothing)

                                    If ContactAssocOpps.Count = 0 Then
                                        _lvi.SubItems.Add("None")
                                    ElseIf ContactAssocOpps.Contains(c(0)) Then
                                        _lvi.SubItems.Add(String.Format("{0} opp{1} incl. {2}", ContactAssocOpps.Count, IIf(ContactAssocOpps.Count > 1, "s", ""), c(0).Name))
                                    Else
                                        _lvi.SubItems.Add(String.Format("{0} other opp{1}", ContactAssocOpps.Count, IIf(ContactAssocOpps.Count > 1, "s", "")))
                                    End If

                                Case ACTExpo.ACTFunctions.TableType.Company

                                    _lvi = New ListViewItem("")
                                    _lvi.SubItems.Add("Opportunities")
                                    _lvi.SubItems.Add(String.Format("+{0}", c(0).Name))

                                    Dim CompanyAssocOpps As Act.Framework.Opportunities.OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompany(CType(_record.ID, Guid), Nothing, Nothing)

                                    If CompanyAssocOpps.Count = 0 Then
                                        _lvi.SubItems.Add("None")
                                    ElseIf CompanyAssocOpps.Contains(c(0)) Then
                                        _lvi.SubItems.Add(String.Format("{0} opp{1} incl. {2}", CompanyAssocOpps.Count, IIf(CompanyAssocOpps.Count > 1, "s", ""), c(0).Name))
                                    Else
                                        _lvi.SubItems.Add(String.Format("{0} other opp{1}", CompanyAssocOpps.Count, IIf(CompanyAssocOpps.Count > 1, "s", "")))
                                    End If

                                Case ACTExpo.ACTFunctions.TableType.Group

                                    _lvi = New ListViewItem("")
                                    _lvi.SubItems.Add("Opportunities")
                                    _lvi.SubItems.Add(String.Format("+{0}", c(0).Name))

                                    Dim GroupAssocOpps As Act.Framework.Opportunities.OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroup(CType(_record.ID, Guid), Nothing, Nothing)

                                    If GroupAssocOpps.Count = 0 Then
                                        _lvi.SubItems.Add("None")
                                    ElseIf GroupAssocOpps.Contains(c(0)) Then
                                        _lvi.SubItems.Add(String.Format("{0} opp{1} incl. {2}", GroupAssocOpps.Count, IIf(GroupAssocOpps.Count > 1, "s", ""), c(0).Name))
                                    Else
                                        _lvi.SubItems.Add(String.Format("{0} other opp{1}", GroupAssocOpps.Count, IIf(GroupAssocOpps.Count > 1, "s", "")))
                                    End If

                            End Select

                        End If

                End Select

                ' Tagged with the relationship object itself; UpdateRecord parses the parent ID
                ' again and finds the parent record again, so nothing looked up here is reused.
                If _lvi IsNot Nothing Then
                    _lvi.Tag = _afr.RelationToParent
                    ListView1.Items.Add(_lvi)
                End If

            End If

        End If

        ' With no attachment list the null-conditional comparison yields Nothing, which If treats
        ' as False, so no row is added.
        If _afr.Attachments?.Count > 0 Then

            Dim _lvi As ListViewItem
            _lvi = New ListViewItem("")
            _lvi.SubItems.Add("")
            _lvi.SubItems.Add(String.Format("{0} attachment{1}", _afr.Attachments.Count, IIf(_afr.Attachments.Count > 1, "s", "")))
            _lvi.SubItems.Add("")
            ' The whole attachment list goes in one row, so attachments are imported all together
            ' or not at all.
            _lvi.Tag = _afr.Attachments
            ListView1.Items.Add(_lvi)

        End If

    End Sub

    ''' <summary>
    ''' Imports every row whether or not it is checked.
    ''' </summary>
    Private Sub btnImportAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImportAll.Click

        UpdateRecord(ListView1.Items)

    End Sub

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click

        ' Without checked rows nothing happens; ListView1_ItemChecked also keeps this button
        ' disabled in that case.
        If ListView1.CheckedItems.Count > 0 Then UpdateRecord(ListView1.CheckedItems)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Leaves ReturnedResult unchanged, which is NoDecision unless UpdateRecord already ran.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' lst is late-bound so that both Items and CheckedItems can be passed; the code only uses
    ''' Count and indexing. Requires Load to have filled Data. Field writes, relationship links,
    ''' attachments and notes are applied row by row, then the record is saved once, and any
    ''' rejected values are recorded as a note.
    ''' </summary>
    Friend Sub UpdateRecord(ByVal lst As Object)

        ' Gathers one message for each value that could not be applied; the messages become one
        ' note after the save.
        Dim ProblemField As New List(Of String)

        For r As Integer = 0 To lst.Count - 1

            Dim lvi As System.Windows.Forms.ListViewItem = lst(r)
            Dim lvidRAWValue As Object = lvi.Tag

            ' Field rows: the value is looked up by the row's schema index and formatted through
            ' ACTRecords.FormatValue, which also receives the problem list.
            If TypeOf (lvidRAWValue) Is Act.Framework.ComponentModel.DBFieldDescriptor Then

                ' Converts the index text written by Load back to a number; rows without a numeric
                ' text never reach this branch.
                Dim fr As Integer = lvi.Text
                Dim o As Object = Data(fr).Value

                If o IsNot Nothing Then
                    ACTRecords.FormatValue(o, lvidRAWValue, ProblemField)
                End If

                'Phone Number Format?

                If lvidRAWValue.ACTFieldType = CType(17, Act.Framework.Database.FieldDataType) Then

                    ' Fields whose ACTFieldType equals 17 are written through
                    ' ACTRecords.SetPhoneFieldValue and not through SetValue, so this branch adds
                    ' nothing to ProblemField itself.
                    ACTRecords.SetPhoneFieldValue(lvidRAWValue, _record, o)
                Else

                    Try
                        ' A value the field rejects is not set and is reported in ProblemField.
                        lvidRAWValue.SetValue(_record, o)
                    Catch ex As Exception
                        ' Produces messages such as "Label: value (exception message)".
                        ProblemField.Add(String.Format("{0}: {1} ({2})", lvidRAWValue.DisplayName, o, ex.Message))
                    End Try

                End If

            ElseIf TypeOf (lvidRAWValue) Is FormResultRelationship Then

                ' Repeats Load's checks, so a parent ID that fails to parse or finds no record is
                ' skipped without a message.
                If _afr.RelationToParent?.ClientDBParentID IsNot Nothing Then

                    Dim pt As ACTExpo.ACTFunctions.TableType = _afr.RelationToParent.ParentEntityType

                    Dim DBGuid() As Guid = Nothing

                    Try
                        DBGuid = New Guid() {New Guid(_afr.RelationToParent.ClientDBParentID)}
                    Catch
                    End Try

                    If Not DBGuid Is Nothing Then

                        ' For contact, company and group parents the link is added on the target
                        ' record, or for a contact target on the parent company or group. An
                        ' opportunity parent has this record added to the opportunity. Pairs not
                        ' listed do nothing.
                        Select Case pt

                            Case ACTExpo.ACTFunctions.TableType.Contact

                                Dim c As Act.Framework.Contacts.ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, DBGuid)

                                If c.Count > 0 Then

                                    Select Case _tt

                                        Case ACTExpo.ACTFunctions.TableType.Company

                                            CType(_record, Act.Framework.Companies.Company).AppendStaticContacts(c)

                                        Case ACTExpo.ACTFunctions.TableType.Group

                                            CType(_record, Act.Framework.Groups.Group).AppendStaticContacts(c)

                                        Case ACTExpo.ACTFunctions.TableType.Opportunity

                                            CType(_record, Act.Framework.Opportunities.Opportunity).UpdateContacts(DBGuid, Nothing)

                                    End Select

                                End If

                            Case ACTExpo.ACTFunctions.TableType.Company

                                Dim c As Act.Framework.Companies.CompanyList = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, DBGuid)

                                If c.Count > 0 Then

                                    Select Case _tt

                                        Case ACTExpo.ACTFunctions.TableType.Contact

                                            ' Here the parent record is changed, with this contact
                                            ' appended to the parent company's static contacts,
                                            ' not the other way round.
                                            c(0).AppendStaticContacts(Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(_record))

                                        Case ACTExpo.ACTFunctions.TableType.Opportunity

                                            CType(_record, Act.Framework.Opportunities.Opportunity).UpdateCompanies(DBGuid, Nothing)

                                    End Select

                                End If

                            Case ACTExpo.ACTFunctions.TableType.Group

                                Dim c As Act.Framework.Groups.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, DBGuid)

                                If c.Count > 0 Then

                                    Select Case _tt

                                        Case ACTExpo.ACTFunctions.TableType.Contact

                                            c(0).AppendStaticContacts(Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(_record))

                                        Case ACTExpo.ACTFunctions.TableType.Opportunity

                                            CType(_record, Act.Framework.Opportunities.Opportunity).UpdateGroups(DBGuid, Nothing)

                                    End Select

                                End If

                            Case ACTExpo.ACTFunctions.TableType.Opportunity

                                Dim c As Act.Framework.Opportunities.OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, DBGuid)

                                If c.Count > 0 Then

                                    ' Wraps this record's ID so the opportunity's Update calls can
                                    ' link it.
                                    Dim IDG() As Guid = New Guid() {_record.ID}

                                    Select Case _tt

                                        Case ACTExpo.ACTFunctions.TableType.Contact

                                            c(0).UpdateContacts(IDG, Nothing)

                                        Case ACTExpo.ACTFunctions.TableType.Company

                                            c(0).UpdateCompanies(IDG, Nothing)

                                        Case ACTExpo.ACTFunctions.TableType.Group

                                            c(0).UpdateGroups(IDG, Nothing)

                                    End Select

                                End If

                        End Select

                    End If

                End If

            ElseIf TypeOf (lvidRAWValue) Is List(Of FileAttachment) Then

                ' Attachment rows pass the whole list taken from the Tag to
                ' ACTRecords.AddAttachments.
                ACTRecords.AddAttachments(_record, lvidRAWValue)

            ElseIf TypeOf (lvidRAWValue) Is String Then

                ' String tags are used only for the note marker; the note text comes from Data by
                ' the row's index.
                If lvidRAWValue = Plugin.ACTNOTE Then

                    Dim fr As Integer = lvi.Text
                    Dim o As Object = Data(fr).Value

                    ACTRecords.AddNote(o, _record)

                End If

            End If

        Next

        ' Saves once, after every row has been applied, so field writes done by SetValue are
        ' stored together.
        _record.update()

        If ProblemField.Count > 0 Then
            ' For example, two problems become a single note of two lines.
            Dim FinalString As String = Join(ProblemField.ToArray(), vbCrLf)
            ACTRecords.AddNote(FinalString, _record)

        End If

        ' Refreshes the current view so the updated record shows its new values.
        Plugin.ACTAPPL.CurrentView.RefreshView()

        ' Shown whenever the loop finishes, even if some field values were rejected and noted above.
        MessageBox.Show("The existing record has been successfully updated in ACT!.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Sets UpdatedExisting as the outcome; setting DialogResult closes a modal dialog.
        Me.ReturnedResult = ACTRecords.DuplicateTreatmentResult.UpdatedExisting
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Clicking the first column header toggles the checks in bulk.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        If ListView1.Items.Count > 0 Then

            If e.Column = 0 Then

                'FIND OUT WHETHER its checked or not

                Dim ItemsAreChecked As Boolean = True

                ' The first row's state is the reference: all checked turns into all unchecked,
                ' all unchecked into all checked, and a mix into all checked.
                Dim IsChecked As Boolean = ListView1.Items(0).Checked

                For Each r As ListViewItem In ListView1.Items
                    If r.Checked <> IsChecked Then
                        ItemsAreChecked = False
                        Exit For
                    End If
                Next

                'ItemsAreChecked will be TRUE if ALL Items are checked or NOT checked (IsChecked)
                'the Action should therefore be to check or uncheck respectively

                If ItemsAreChecked Then
                    For Each r As ListViewItem In ListView1.Items
                        r.Checked = Not IsChecked
                    Next
                Else

                    'If not, check all the items

                    For Each r As ListViewItem In ListView1.Items
                        r.Checked = True

                    Next

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Snaps the check column back to 20 pixels if its width changes by some route other than
    ''' dragging, which the handler below already cancels.
    ''' </summary>
    Private Sub ListView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView1.ColumnWidthChanged

        If e.ColumnIndex = 0 Then
            If ListView1.Columns(e.ColumnIndex).Width <> 20 Then
                ListView1.Columns(0).Width = 20
            End If
        End If

    End Sub

    Private Sub ListView1_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles ListView1.ColumnWidthChanging

        If e.ColumnIndex = 0 Then
            ' Cancels resizing the check column by dragging.
            e.Cancel = True
        End If

    End Sub

    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked

        ' Keeps the Import button in step with whether any row is checked.
        btnImport.Enabled = ListView1.CheckedItems.Count > 0

    End Sub

    Private Sub btnDoNotImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDoNotImport.Click
        ' Records a permanent refusal without touching the record.
        Me.ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnDoNotImportNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDoNotImportNow.Click

        ' Declines this time only; this is the same value the dialog starts with.
        Me.ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoDecision
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

End Class
