Imports Act.Framework
Imports Act.Framework.Database
Imports Act.Framework.MutableEntities

' DO NOT REMOVE THE FOLLOWING NAMESPACE LINE!
Public Class clsTrigger

    ''' <summary>
    ''' Nothing means no file trigger for that event.
    ''' </summary>
    Private _EntryTrigger, _ChangeTrigger, _ExitTrigger As String
    Private _cField As Act.Framework.Contacts.ContactFieldDescriptor
    Private _cpField As Act.Framework.Companies.CompanyFieldDescriptor
    Private _gField As Act.Framework.Groups.GroupFieldDescriptor

    Public Sub New(ByVal Field As Act.Framework.Contacts.ContactFieldDescriptor)
        Dim en As IEnumerator = Field.Attributes.GetEnumerator
        While en.MoveNext()
            If en.Current.GetType.Name = "FieldEventsAttribute" Then
                Dim fe As FieldEventsAttribute = en.Current

                If fe.FieldEnter = "None://" Then
                    _EntryTrigger = Nothing
                ElseIf fe.FieldEnter.IndexOf("File://") = 0 Then
                    _EntryTrigger = fe.FieldEnter.Replace("File://", "")
                End If

                If fe.FieldChange = "None://" Then
                    _ChangeTrigger = Nothing
                ElseIf fe.FieldChange.IndexOf("File://") = 0 Then
                    _ChangeTrigger = fe.FieldChange.Replace("File://", "")
                End If

                If fe.FieldLeave = "None://" Then
                    _ExitTrigger = Nothing
                ElseIf fe.FieldLeave.IndexOf("File://") = 0 Then
                    _ExitTrigger = fe.FieldLeave.Replace("File://", "")
                End If
            End If
        End While
        _cField = Field
    End Sub

    ''' <summary>
    ''' Parses exactly as the contact constructor does; only where the descriptor is stored differs.
    ''' </summary>
    Public Sub New(ByVal Field As Act.Framework.Companies.CompanyFieldDescriptor)
        Dim en As IEnumerator = Field.Attributes.GetEnumerator
        While en.MoveNext()
            If en.Current.GetType.Name = "FieldEventsAttribute" Then
                Dim fe As FieldEventsAttribute = en.Current

                If fe.FieldEnter = "None://" Then
                    _EntryTrigger = Nothing
                ElseIf fe.FieldEnter.IndexOf("File://") = 0 Then
                    _EntryTrigger = fe.FieldEnter.Replace("File://", "")
                End If

                If fe.FieldChange = "None://" Then
                    _ChangeTrigger = Nothing
                ElseIf fe.FieldChange.IndexOf("File://") = 0 Then
                    _ChangeTrigger = fe.FieldChange.Replace("File://", "")
                End If

                If fe.FieldLeave = "None://" Then
                    _ExitTrigger = Nothing
                ElseIf fe.FieldLeave.IndexOf("File://") = 0 Then
                    _ExitTrigger = fe.FieldLeave.Replace("File://", "")
                End If
            End If
        End While
        _cpField = Field
    End Sub

    ''' <summary>
    ''' Parses exactly as the contact constructor does; only where the descriptor is stored differs.
    ''' </summary>
    Public Sub New(ByVal Field As Act.Framework.Groups.GroupFieldDescriptor)
        Dim en As IEnumerator = Field.Attributes.GetEnumerator
        While en.MoveNext()
            If en.Current.GetType.Name = "FieldEventsAttribute" Then
                Dim fe As FieldEventsAttribute = en.Current

                If fe.FieldEnter = "None://" Then
                    _EntryTrigger = Nothing
                ElseIf fe.FieldEnter.IndexOf("File://") = 0 Then
                    _EntryTrigger = fe.FieldEnter.Replace("File://", "")
                End If

                If fe.FieldChange = "None://" Then
                    _ChangeTrigger = Nothing
                ElseIf fe.FieldChange.IndexOf("File://") = 0 Then
                    _ChangeTrigger = fe.FieldChange.Replace("File://", "")
                End If

                If fe.FieldLeave = "None://" Then
                    _ExitTrigger = Nothing
                ElseIf fe.FieldLeave.IndexOf("File://") = 0 Then
                    _ExitTrigger = fe.FieldLeave.Replace("File://", "")
                End If
            End If
        End While
        _gField = Field
    End Sub

    Public ReadOnly Property EntryTrigger() As String
        Get
            Return _EntryTrigger
        End Get
    End Property

    Public ReadOnly Property ChangeTrigger() As String
        Get
            Return _ChangeTrigger
        End Get
    End Property

    Public ReadOnly Property ExitTrigger() As String
        Get
            Return _ExitTrigger
        End Get
    End Property

#Region "Trigger modifications"

    Public Sub ModifyTriggers(ByVal Field As Act.Framework.Database.FieldDescriptor, ByVal EntryTrigger As String, ByVal ChangeTrigger As String, ByVal ExitTrigger As String)
        ' If the lock is not available at once, the user sees a message and no attribute is
        ' changed.
        If ACTFM.Database.CanILockImmediately Then
            ' LeaveLocked holds the lock across all three attribute writes and the save, until
            ' UnlockDatabase runs.
            ACTFM.Database.LockDatabase(DatabaseLockReason.LeaveLocked)
            'entry trigger
            If EntryTrigger Is Nothing Then
                Field.Attributes(FieldProperty.Focus) = New Act.Framework.Database.FocusAttribute(TriggerType.None, Nothing)
            Else
                Field.Attributes(FieldProperty.Focus) = New Act.Framework.Database.FocusAttribute(TriggerType.Script, EntryTrigger)
            End If
            'change trigger
            If ChangeTrigger Is Nothing Then
                Field.Attributes(FieldProperty.Change) = New Act.Framework.Database.ChangeAttribute(TriggerType.None, Nothing)
            Else
                Field.Attributes(FieldProperty.Change) = New Act.Framework.Database.ChangeAttribute(TriggerType.Script, ChangeTrigger)
            End If
            'lostfocus trigger
            If ExitTrigger Is Nothing Then
                Field.Attributes(FieldProperty.LostFocus) = New Act.Framework.Database.LostFocusAttribute(TriggerType.None, Nothing)
            Else
                Field.Attributes(FieldProperty.LostFocus) = New Act.Framework.Database.LostFocusAttribute(TriggerType.Script, ExitTrigger)
            End If
            'Save the field
            ACTFM.Fields.Save(Field)
            ACTFM.Database.UnlockDatabase()
        Else
            MessageBox.Show("The database cannot be locked at this time. Make sure all users are out of the database.", "Unable to lock database", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#End Region

End Class
