' Data-contract types for list merge fields. FieldInfo describes a field as read back.
' FieldParameters carries the settings for a field. TagQueryResult reports a batch outcome:
' success and error counts, FieldError entries, and FieldResult entries that each hold a list id,
' a name and that list's FieldInfo entries. Field types travel as strings and become
' Fields.FieldType values in two ways: FieldInfo parses the string on each read, while
' FieldParameters keeps an integer copy alongside the name.
Imports System.Runtime.Serialization

Namespace Lists

  ''' <summary>
  ''' One merge field as returned inside a FieldResult; every payload key maps to a property, and
  ''' FieldType is the only derived member.
  ''' </summary>
  <DataContract()> _
  Public Class FieldInfo

    Private m_Id As String
    Private m_Req As Boolean
    Private m_Name As String
    Private m_FieldType As String
    Private m_Public As Boolean
    Private m_Show As Boolean
    Private m_Order As Integer
    Private m_HelpText As String
    Private m_Size As Integer
    Private m_Tag As String
    ''' <summary>
    ''' Nothing unless the payload carries a choices key.
    ''' </summary>
    Private m_Choices As List(Of String)

    <DataMember(Name:="id")>
    Public Property Id() As String
      Get
        Return m_Id
      End Get
      Set(ByVal Value As String)
        m_Id = Value
      End Set
    End Property
    <DataMember(Name:="req")>
    Public Property Required() As Boolean
      Get
        Return m_Req
      End Get
      Set(ByVal Value As Boolean)
        m_Req = Value
      End Set
    End Property
    <DataMember(Name:="name")>
    Public Property Name() As String
      Get
        Return m_Name
      End Get
      Set(ByVal Value As String)
        m_Name = Value
      End Set
    End Property
    ''' <summary>
    ''' Raw field_type text exactly as received; it exists for serialization, and code should read
    ''' FieldType for the typed form.
    ''' </summary>
    <DataMember(Name:="field_type")>
    Public Property _ft() As String
      Get
        Return m_FieldType
      End Get
      Set(ByVal Value As String)
        m_FieldType = Value
      End Set
    End Property
    ''' <summary>
    ''' This is not a data member, so it is never written out. It calls Fields.GetFieldType on the
    ''' raw string at every read, so changing _ft changes this value at once and nothing is cached.
    ''' </summary>
    Public ReadOnly Property FieldType() As Fields.FieldType
      Get
        Return Fields.GetFieldType(m_FieldType)
      End Get
    End Property
    <DataMember(Name:="public")>
    Public Property [Public]() As Boolean
      Get
        Return m_Public
      End Get
      Set(ByVal Value As Boolean)
        m_Public = Value
      End Set
    End Property
    <DataMember(Name:="show")>
    Public Property Show() As Boolean
      Get
        Return m_Show
      End Get
      Set(ByVal Value As Boolean)
        m_Show = Value
      End Set
    End Property
    <DataMember(Name:="order")>
    Public Property Order() As Integer
      Get
        Return m_Order
      End Get
      Set(ByVal Value As Integer)
        m_Order = Value
      End Set
    End Property
    <DataMember(Name:="helptext")>
    Public Property HelpText() As String
      Get
        Return m_HelpText
      End Get
      Set(ByVal Value As String)
        m_HelpText = Value
      End Set
    End Property
    <DataMember(Name:="size")>
    Public Property Size() As Integer
      Get
        Return m_Size
      End Get
      Set(ByVal Value As Integer)
        m_Size = Value
      End Set
    End Property
    <DataMember(Name:="tag")>
    Public Property Tag() As String
      Get
        Return m_Tag
      End Get
      Set(ByVal Value As String)
        m_Tag = Value
      End Set
    End Property
    <DataMember(Name:="choices")>
    Public Property Choices() As List(Of String)
      Get
        Return m_Choices
      End Get
      Set(ByVal Value As List(Of String))
        m_Choices = Value
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Settings for a merge field, including a default value and date and phone options that
  ''' FieldInfo lacks; only members marked DataMember are serialized, so FieldType reaches the wire
  ''' only through FieldTypeName.
  ''' </summary>
  <DataContract()> _
  Public Class FieldParameters

    <DataMember(Name:="req")> _
    Public Property Required() As Boolean
      Get
        Return m_Req
      End Get
      Set(ByVal Value As Boolean)
        m_Req = Value
      End Set
    End Property
    ''' <summary>
    ''' This string is what goes out under field_type, and it stays the serialized member despite
    ''' the Obsolete mark, which only warns callers who use it directly. Setting it does not update
    ''' the integer behind FieldType.
    ''' </summary>
    <DataMember(Name:="field_type")> _
    <Obsolete("Use FieldType instead")> _
    Public Property FieldTypeName() As String
      Get
        Return m_FieldTypeName
      End Get
      Set(ByVal Value As String)
        m_FieldTypeName = Value
      End Set
    End Property
    ''' <summary>
    ''' The setter stores the enum as an Integer and writes its ToString name into FieldTypeName,
    ''' which keeps both in step; the getter casts the integer back. A fresh instance holds 0, so
    ''' the getter returns enum value 0 until a type is set.
    ''' </summary>
    Public Property FieldType() As Fields.FieldType
      Get
        Return CType(m_FieldType, Fields.FieldType)
      End Get
      Set(value As Fields.FieldType)
        m_FieldType = value
        m_FieldTypeName = value.ToString()
      End Set
    End Property
    <DataMember(Name:="public")> _
    Public Property [Public]() As Boolean
      Get
        Return m_Public
      End Get
      Set(ByVal Value As Boolean)
        m_Public = Value
      End Set
    End Property
    <DataMember(Name:="show")> _
    Public Property Show() As Boolean
      Get
        Return m_Show
      End Get
      Set(ByVal Value As Boolean)
        m_Show = Value
      End Set
    End Property
    <DataMember(Name:="order")> _
    Public Property Order() As Integer
      Get
        Return m_Order
      End Get
      Set(ByVal Value As Integer)
        m_Order = Value
      End Set
    End Property
    ''' <summary>
    ''' Sent as default_value; FieldInfo has no matching member, so these types never read this
    ''' setting back.
    ''' </summary>
    <DataMember(Name:="default_value")> _
    Public Property DefaultValue() As String
      Get
        Return m_DefaultValue
      End Get
      Set(ByVal Value As String)
        m_DefaultValue = Value
      End Set
    End Property
    <DataMember(Name:="helptext")> _
    Public Property HelpText() As String
      Get
        Return m_HelpText
      End Get
      Set(ByVal Value As String)
        m_HelpText = Value
      End Set
    End Property
    <DataMember(Name:="choices")> _
    Public Property Choices() As List(Of String)
      Get
        Return m_Choices
      End Get
      Set(ByVal Value As List(Of String))
        m_Choices = Value
      End Set
    End Property

    ' -- date only
    <DataMember(Name:="dateformat")> _
    Public Property DateFormat() As String
      Get
        Return m_DateFormat
      End Get
      Set(ByVal Value As String)
        m_DateFormat = Value
      End Set
    End Property
    ' -- phone only
    <DataMember(Name:="phoneformat")> _
    Public Property PhoneFormat() As String
      Get
        Return m_PhoneFormat
      End Get
      Set(ByVal Value As String)
        m_PhoneFormat = Value
      End Set
    End Property
    ''' <summary>
    ''' Listed under the phone-only note, but like the date and phone formats it is serialized
    ''' whatever FieldType is. When unset it goes out as null, because EmitDefaultValue is left at
    ''' its default.
    ''' </summary>
    <DataMember(Name:="defaultcountry")> _
    Public Property DefaultCountry() As String
      Get
        Return m_DefaultCountry
      End Get
      Set(ByVal Value As String)
        m_DefaultCountry = Value
      End Set
    End Property

    Private m_Req As Boolean
    Private m_FieldTypeName As String
    ''' <summary>
    ''' Backing value for FieldType, held as Integer rather than as the enum; only the FieldType
    ''' setter writes it.
    ''' </summary>
    Private m_FieldType As Integer
    Private m_Public As Boolean
    Private m_Show As Boolean
    Private m_Order As Integer
    Private m_DefaultValue As String
    Private m_HelpText As String
    Private m_Choices As List(Of String)

    ' -- date only
    Private m_DateFormat As String
    ' -- phone only
    Private m_PhoneFormat As String
    Private m_DefaultCountry As String

  End Class

  ''' <summary>
  ''' One failed entry in a batch: the id it refers to, a numeric code and a message, with no
  ''' fallback lookup of the kind ListError has.
  ''' </summary>
  <DataContract()>
  Public Class FieldError
    <DataMember(Name:="id")>
    Public Property ID() As String
      Get
        Return m_ID
      End Get
      Set(ByVal Value As String)
        m_ID = Value
      End Set
    End Property
    <DataMember(Name:="code")>
    Public Property ErrorCode() As Integer
      Get
        Return m_ErrorCode
      End Get
      Set(ByVal Value As Integer)
        m_ErrorCode = Value
      End Set
    End Property
    <DataMember(Name:="message")>
    Public Property ErrorMessage() As String
      Get
        Return m_ErrorMessage
      End Get
      Set(ByVal Value As String)
        m_ErrorMessage = Value
      End Set
    End Property

    Private m_ID As String
    Private m_ErrorCode As Integer
    Private m_ErrorMessage As String

  End Class

  ''' <summary>
  ''' Per-list entry of a batch result: the id key fills ListID, and merge_vars holds that list's
  ''' FieldInfo entries.
  ''' </summary>
  <DataContract()>
  Public Class FieldResult

    <DataMember(Name:="id")>
    Public Property ListID() As String
      Get
        Return m_ListID
      End Get
      Set(ByVal Value As String)
        m_ListID = Value
      End Set
    End Property
    <DataMember(Name:="name")>
    Public Property Name() As String
      Get
        Return m_Name
      End Get
      Set(ByVal Value As String)
        m_Name = Value
      End Set
    End Property
    <DataMember(Name:="merge_vars")>
    Public Property Data() As List(Of FieldInfo)
      Get
        Return m_Data
      End Get
      Set(ByVal Value As List(Of FieldInfo))
        m_Data = Value
      End Set
    End Property

    Private m_ListID As String
    Private m_Name As String
    Private m_Data As List(Of FieldInfo)

  End Class

  ''' <summary>
  ''' Batch outcome combining counts with the Errors and Data lists; nothing here checks that
  ''' SuccessCount or ErrorCount match the list lengths, so read each as given.
  ''' </summary>
  <DataContract()>
  Public Class TagQueryResult
    <DataMember(Name:="success_count")>
    Public Property SuccessCount() As Integer
      Get
        Return m_SuccessCount
      End Get
      Set(ByVal Value As Integer)
        m_SuccessCount = Value
      End Set
    End Property
    <DataMember(Name:="error_count")>
    Public Property ErrorCount() As Integer
      Get
        Return m_ErrorCount
      End Get
      Set(ByVal Value As Integer)
        m_ErrorCount = Value
      End Set
    End Property
    <DataMember(Name:="errors")>
    Public Property Errors() As List(Of FieldError)
      Get
        Return m_Errors
      End Get
      Set(ByVal Value As List(Of FieldError))
        m_Errors = Value
      End Set
    End Property
    <DataMember(Name:="data")>
    Public Property Data() As List(Of FieldResult)
      Get
        Return m_Data
      End Get
      Set(ByVal Value As List(Of FieldResult))
        m_Data = Value
      End Set
    End Property

    Private m_SuccessCount As Integer
    Private m_ErrorCount As Integer
    Private m_Errors As List(Of FieldError)
    Private m_Data As List(Of FieldResult)

  End Class

End Namespace
