' Wraps one field control from the host UI and turns its focus events into three events of its
' own: Enter, Validated and ValidatedValueChanged. The constructor works out which record type the
' control edits and hooks the control's Enter and Validated events. On Enter the current value and
' the current contact ID are captured. On Validated the value is read again, and a change event
' fires only when the value differs and the same contact is still current. Value is read and
' written through late-bound calls, chosen by the runtime type name of the wrapped object, and
' instances sort by field type, then column name.
Option Explicit On

Imports Act.Framework.ComponentModel
Imports Act.Framework

Public Class ACTFieldControl
  Implements IComparable

  ''' <summary>
  '''  Field type
  ''' </summary>
  ''' <remarks></remarks>
  Public Enum FType
    ''' <summary>
    ''' The declared order gives Contact=0, Company=1 and Group=2, which is the order CompareTo
    ''' sorts by. Contact is also what _ft holds when no descriptor call succeeds.
    ''' </summary>
    Contact
    Company
    Group
  End Enum

  ''' <summary>
  '''  Control which provides the Act Control object for us
  ''' </summary>
  ''' <remarks></remarks>
  Private _ActControlObject As Object

  ''' <summary>
  '''  Act Control
  ''' </summary>
  ''' <remarks></remarks>
  Private _ActControl As Control

  ''' <summary>
  '''  FieldDescriptor
  ''' </summary>
  ''' <remarks></remarks>
  Private _Field As DBFieldDescriptor

  ''' <summary>
  '''  FieldType
  ''' </summary>
  ''' <remarks></remarks>
  Private _ft As FType

  ''' <summary>
  ''' The value captured on Enter. Nothing means no Enter is pending, and Validated then skips the
  ''' comparison.
  ''' </summary>
  Private origValue As String

  ''' <summary>
  ''' The current contact's ID captured on Enter, which Validated compares against.
  ''' </summary>
  Private origID As String

  Private Const DateFieldPlaceHolder As String = "(None)"

  Public Event [Enter](ByVal ac As ACTFieldControl)
  Public Event Validated(ByVal ac As ACTFieldControl)
  Public Event ValidatedValueChanged(ByVal ac As ACTFieldControl)

  Public Sub New(ByVal ControlObject As Object, _
                 ByVal Control As Control, _
                 ByVal GetParent As Boolean)

    Me._ActControlObject = ControlObject
    Me._ActControl = Control
    If GetParent Then
      ' GetContainer is passed the control's parent, so the search for a ContainerControl starts
      ' one level above that. The result is used on Enter to find the active control.
      Me._Parent = CType(GetContainer(Me._ActControl.Parent), ContainerControl)
    End If

    ' The three probes run in order, and each success overwrites the one before it. A control that
    ' answers more than one descriptor call therefore ends up with the last one that succeeded. A
    ' call the object lacks throws at run time through late binding and is skipped. If none
    ' succeed, _Field stays Nothing and _ft keeps its default, Contact.
    Try
      _Field = CType(_ActControlObject.ContactFieldDescriptor(), DBFieldDescriptor)
      _ft = FType.Contact
    Catch ex As Exception

    End Try

    Try
      _Field = CType(_ActControlObject.CompanyFieldDescriptor(), DBFieldDescriptor)
      _ft = FType.Company
    Catch ex As Exception

    End Try

    Try
      _Field = CType(_ActControlObject.GroupFieldDescriptor(), DBFieldDescriptor)
      _ft = FType.Group
    Catch ex As Exception

    End Try

    ' All change detection hangs off these two handlers, so they must be attached before focus
    ' reaches the control.
    AddHandler _ActControl.Enter, AddressOf Me.ACTControl_Enter
    AddHandler _ActControl.Validated, AddressOf Me.ACTControl_Validated


    ' This is guarded because Name dereferences _Field, which is Nothing when no descriptor was
    ' found.
    Try
      If bTracingOn Then
        Log.Write("Control Created: " & Me.Name)
      End If
    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  '''  Get
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property Value() As String
    Get
      Try
        ' _Control is set only by the Enter handler, and only when a container was found and the
        ' field is not a Company field. When it is set, the form's active control is read instead
        ' of the wrapped object.
        If Not _Control Is Nothing Then
          Select Case _Control.GetType.ToString
            Case "Act.Framework.ComponentModel.ContactCheckBox", _
                 "Act.Framework.ComponentModel.CompanyCheckBox", _
                 "Act.Framework.ComponentModel.GroupCheckBox"
              Dim cb As CheckBox =CType(_Control, CheckBox)
              ' CStr of a Boolean gives "True" or "False", the same text the setter's CBool
              ' accepts.
              Return CStr(cb.Checked)
          End Select
          Return _Control.Text
        Else
          ' A type name that matches no case falls out of every Select, and so does an exception.
          ' In both cases the getter returns Nothing.
          Select Case _ft
            Case FType.Contact
              Select Case _ActControlObject.GetType.ToString
                Case "Act.Framework.ComponentModel.ContactCheckBox"
                  Return CStr(_ActControlObject.Checked)
                Case "Act.Framework.ComponentModel.ContactMemoControl"
                  Return CStr(_ActControlObject.Text)
                Case "Act.UI.PickList.NuPicklistControl"
                  ' A phone value is returned as its formatted number, and any other picklist
                  ' value goes through CStr.
                  If TypeOf _ActControlObject.GetCurrentValue Is Act.Framework.Phones.PhoneNumber Then
                    Dim pn As Act.Framework.Phones.PhoneNumber = CType(_ActControlObject.GetCurrentValue, Act.Framework.Phones.PhoneNumber)
                    Return pn.FormattedNumber
                  Else
                    Return CStr(_ActControlObject.GetCurrentValue)
                  End If
              End Select

            Case FType.Company
              Select Case _ActControlObject.GetType.ToString
                Case "Act.Framework.ComponentModel.CompanyCheckBox"
                  Return CStr(_ActControlObject.Checked)
                Case "Act.Framework.ComponentModel.CompanyMemoControl"
                  Return CStr(_ActControlObject.Text)
                Case "Act.UI.PickList.CompanyPickListControl"
                  If TypeOf _ActControlObject.GetCurrentValue Is Act.Framework.Phones.PhoneNumber Then
                    Dim pn As Act.Framework.Phones.PhoneNumber = CType(_ActControlObject.GetCurrentValue, Act.Framework.Phones.PhoneNumber)
                    Return pn.FormattedNumber
                  Else
                    Return CStr(_ActControlObject.GetCurrentValue)
                  End If
              End Select

            Case FType.Group
              Select Case _ActControlObject.GetType.ToString
                Case "Act.Framework.ComponentModel.GroupCheckBox"
                  Return CStr(_ActControlObject.Checked)
                Case "Act.Framework.ComponentModel.GroupMemoControl"
                  Return CStr(_ActControlObject.Text)
                Case "Act.UI.PickList.GroupPickListControl"
                  If TypeOf _ActControlObject.GetCurrentValue Is Act.Framework.Phones.PhoneNumber Then
                    Dim pn As Act.Framework.Phones.PhoneNumber = CType(_ActControlObject.GetCurrentValue, Act.Framework.Phones.PhoneNumber)
                    Return pn.FormattedNumber
                  Else
                    Return CStr(_ActControlObject.GetCurrentValue)
                  End If
              End Select
          End Select
        End If

      Catch ex As Exception

      End Try
    End Get

    Set(ByVal Value As String)
      Try
        ' The setter always writes to the wrapped object and never to _Control. If CBool cannot
        ' parse the value, it throws, the exception is discarded and the checkbox is left
        ' unchanged.
        Select Case _ft
          Case FType.Contact
            Select Case _ActControlObject.GetType.ToString
              Case "Act.Framework.ComponentModel.ContactCheckBox"
              _ActControlObject.Checked = CBool(Value)
              Case "Act.Framework.ComponentModel.ContactMemoControl"
              _ActControlObject.Text = Value
              Case "Act.UI.PickList.NuPicklistControl"
              ' A picklist is written through its inner text box and then refreshed so that it
              ' redisplays.
              _ActControlObject.Textbox.Text = Value
              _ActControlObject.Refresh
            End Select

          Case FType.Company
            Select Case _ActControlObject.GetType.ToString
              Case "Act.Framework.ComponentModel.CompanyCheckBox"
              _ActControlObject.Checked = CBool(Value)
              Case "Act.Framework.ComponentModel.CompanyMemoControl"
              _ActControlObject.Text = Value
              Case "Act.UI.PickList.CompanyPickListControl"
              _ActControlObject.Textbox.Text = Value
              _ActControlObject.Refresh
            End Select

          Case FType.Group
            Select Case _ActControlObject.GetType.ToString
              Case "Act.Framework.ComponentModel.GroupCheckBox"
              _ActControlObject.Checked = CBool(Value)
            Case "Act.Framework.ComponentModel.GroupMemoControl"
              _ActControlObject.Text = Value
            Case "Act.UI.PickList.GroupPickListControl"
              _ActControlObject.Textbox.Text = Value
              _ActControlObject.Refresh
          End Select

        End Select
      Catch ex As Exception

      End Try
    End Set
  End Property

  ''' <summary>
  '''  Return FieldDescriptor (readonly)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property FieldDescriptor() As DBFieldDescriptor
    Get
      Return Me._Field
    End Get
  End Property

  ''' <summary>
  '''  Return FieldType (readonly)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property FieldType() As ACTFieldControl.FType
    Get
      Return Me._ft
    End Get
  End Property

  ''' <summary>
  '''  Return Column name of field (readonly)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property ColumnName() As String
    Get
      Return _Field.ColumnName
    End Get
  End Property

  ''' <summary>
  '''  Return name of field (in TABLE.COLUMN format)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property Name() As String
    Get
      Return _Field.TableName & "." & _Field.ColumnName
    End Get
  End Property

  ''' <summary>
  '''  Control (readonly)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property Control() As Control
    Get
      Return Me._Control
    End Get
  End Property


  ''' <summary>
  '''  ACT Control Enter
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Public Sub ACTControl_Enter(ByVal sender As Object, ByVal e As EventArgs)

    ' Enter is raised before the capture, so handlers run before the original value is recorded.
    RaiseEvent [Enter](Me)

    If bTracingOn Then
      Log.Write("Monitored Enter Event Raised: " & Me.ColumnName)
    End If

    Try
      If Not _Parent Is Nothing Then
        If _ft <> FType.Company Then
          ' This must run before Me.Value is read below, so that the getter reads the focused
          ' control.
          Me._Control = Me._Parent.ActiveControl
        End If
      End If

      origValue = Me.Value
      ' Capturing the contact ID lets Validated ignore an edit that spans a change of record.
      origID = ACTAPP.ApplicationState.CurrentContact.ID.ToString
    Catch ex As Exception

    End Try

    ' Using an empty string instead of Nothing means Validated still compares the value even if
    ' the capture above failed.
    If origValue Is Nothing Then origValue = ""
  End Sub

  ''' <summary>
  '''  ACT Control lost focus
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Public Sub ACTControl_Validated(ByVal sender As Object, ByVal e As EventArgs)

    RaiseEvent Validated(Me)

    If bTracingOn Then
      Log.Write("Monitored Validated Event Raised: " & Me.ColumnName)
    End If

    Try
      'If current value different than the original value, raise event
      If Not origValue Is Nothing Then

        ' VB string comparison treats Nothing as "", so an unreadable value against an empty
        ' capture counts as unchanged. For example, a capture of "Smith" and a current value of
        ' "Smyth" under the same contact ID raises ValidatedValueChanged. The same edit after
        ' switching contacts raises nothing.
        If Me.Value <> origValue Then

          'Contact the same as at enter
          If ACTAPP.ApplicationState.CurrentContact.ID.ToString = Me.origID Then

            RaiseEvent ValidatedValueChanged(Me)

            If bTracingOn Then
              Log.Write("Monitored ValidatedValue Event Raised: " & Me.ColumnName)
            End If
          End If
        End If
      End If

    Catch ex As Exception

    End Try
    ' Clearing the captured value means a second Validated with no new Enter raises no change
    ' event.
    origValue = Nothing
  End Sub

  ''' <summary>
  '''  Control container
  ''' </summary>
  ''' <param name="c"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function GetContainer(ByVal c As Control)
    Dim con As ContainerControl

    Try
      ' Casting a parent that is not a container throws, which moves the search one level higher.
      ' A Nothing parent casts to Nothing without throwing, so the search ends there with Nothing.
      ' If all three levels throw, Nothing is returned.
      con = CType(c.Parent, ContainerControl)
    Catch ex1 As Exception
      Try
        con = CType(c.Parent.Parent, ContainerControl)
      Catch ex2 As Exception
        Try
          con = CType(c.Parent.Parent.Parent, ContainerControl)
        Catch ex3 As Exception

        End Try
      End Try
    End Try
    Return con
  End Function

  Private _Parent As ContainerControl
  Private _Control As Control

  Public Function CompareTo(ByVal o As Object) As Integer Implements IComparable.CompareTo
    ' An object that is not an ACTFieldControl compares as equal.
    If Not TypeOf (o) Is ACTFieldControl Then
      Return 0
    End If

    Dim other As ACTFieldControl = CType(o, ACTFieldControl)
    If other.FieldType = _ft Then
      ' Orders by field type first, then by column name. Gives 0 only when both match.
      Return String.Compare(ColumnName, other.ColumnName)
    End If

    ' For example, a Contact field against a Group field gives 0.CompareTo(2) = -1, so contact
    ' fields sort first.
    Return CInt(_ft).CompareTo(CInt(other.FieldType))

  End Function

  ''' <summary>
  '''  Raise entry events
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub RaiseEntryEvent()
    ' This raises the same event as the Enter handler but captures nothing, so it does not set up
    ' change detection for a later Validated.
    RaiseEvent [Enter](Me)
    Try

      If bTracingOn Then

        Log.Write("Monitored Enter Event Raised: " & Me.ColumnName)
      End If

    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  '''  Raise exit events
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub RaiseExitEvent()
    ' Unlike the Validated handler, this leaves the captured value in place.
    RaiseEvent Validated(Me)
    Try

      If bTracingOn Then

        Log.Write("Monitored Exit Event Raised: " & Me.ColumnName)
      End If

    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  '''  Raise change events
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub RaiseChangeEvent()
    ' The change event is raised unconditionally, with no comparison of value or contact.
    RaiseEvent ValidatedValueChanged(Me)
    Try
      If bTracingOn Then
        Log.Write("Monitored Change Event Raised: " & Me.ColumnName)
      End If
    Catch ex As Exception

    End Try
  End Sub


End Class
