' Wraps field descriptors from the Act framework for display. clsDBFieldDescriptorEx passes on the
' table name and the upper-cased column name, and it renames a few display names that repeat
' across tables. clsText offers the same DisplayName member for plain text entries.
Imports System.ComponentModel
Imports Act.Framework.ComponentModel

Public Class clsDBFieldDescriptorEx


  Private _FieldDesc As DBFieldDescriptor


#Region "Propriétés"

  Public Shared cEmptyCol As String = "Empty Column"
#End Region

#Region "Constructeurs"
  Public Sub New(ByVal FieldDesc As DBFieldDescriptor)
    _FieldDesc = FieldDesc
  End Sub

  Public ReadOnly Property FieldDescriptor() As DBFieldDescriptor
    Get
      Return _FieldDesc
    End Get
  End Property

  Public ReadOnly Property TableName() As String
    Get
      Return _FieldDesc.TableName
    End Get
  End Property

  Public ReadOnly Property ColumnName() As String
    Get
      ' The column name is upper-cased, so comparing it against an upper-case name does not depend
      ' on the descriptor's casing.
      Return _FieldDesc.ColumnName.ToUpper()
    End Get
  End Property


  Public ReadOnly Property DisplayName() As String
    Get
      Dim sRet As String = _FieldDesc.DisplayName
      ' Only the listed pairs of name and table are renamed, e.g. "Create Date" in TBL_OPPORTUNITY
      ' becomes "Create Date (Opp)"; any other table keeps the descriptor's own display name.
      Select Case _FieldDesc.DisplayName
        'Displayname == RecordManager
        Case "RecordManager"
          Select Case _FieldDesc.TableName
            Case "TBL_CONTACT"
              sRet = "Record Manager (Cont)"
            Case "MANAGER"
              sRet = "Record Manager (Opp)"
            Case Else
          End Select

        Case "Name"
          Select Case _FieldDesc.TableName
            Case "TBL_OPPORTUNITY_PRODUCT"
              sRet = "Product Name"
            Case Else
          End Select

        Case "Create Date"
          Select Case _FieldDesc.TableName
            Case "TBL_CONTACT"
              sRet = "Create Date (Cont)"
            Case "TBL_OPPORTUNITY"
              sRet = "Create Date (Opp)"
            Case Else
          End Select
        Case Else
          sRet = _FieldDesc.DisplayName
      End Select

      Return sRet
    End Get
  End Property

#End Region


End Class


''' <summary>
''' Exposes only the DisplayName property, the same member name as clsDBFieldDescriptorEx, returning
''' the text given to the constructor.
''' </summary>
Public Class clsText
  Private _Text As String

#Region "Constructeurs"
  Public Sub New(ByVal text As String)
    _Text = text
  End Sub

  Public ReadOnly Property DisplayName() As String
    Get
      Return _Text
    End Get
  End Property

#End Region


End Class
