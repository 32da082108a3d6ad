' Keeps a set of named tooltips that is saved to and loaded from an XML file through
' XmlSerializer. FieldTooltipManager holds them in an array, which is the serialized state, and
' builds a name-keyed Hashtable from it on the first lookup or add; AddTooltip and RemoveTooltip
' then change both. Each FieldTooltip stores raw text in which cPlaceHolderForReturn marks a line
' break. clsFunctions is a separate read-only pair of a display name and a description.
Imports System
Imports System.Xml.Serialization
Imports System.IO

Public Class clsFunctions
    Private m_Display As String
    Private m_Function As String

    Public Sub New(ByVal DisplayName As String, _
                   ByVal FunctionDescription As String)
        m_Display = DisplayName
        m_Function = FunctionDescription
    End Sub
    Public ReadOnly Property DisplayName() As String
        Get
            Return m_Display
        End Get
    End Property
    Public ReadOnly Property FunctionDescription() As String
        Get
            Return m_Function
        End Get
    End Property
End Class

<XmlRoot("TooltipManager")> _
Public Class FieldTooltipManager

#Region "constructors"
    Public Sub New()

    End Sub

    Public Sub New(ByVal tooltips() As FieldTooltip)
        _tooltips = tooltips
    End Sub
#End Region

#Region "variables"
    Private _tooltips() As FieldTooltip


    ' hash table used for lookups
    <XmlIgnore()> Private _ht As Hashtable
#End Region

#Region "properies"

    ' this property goes out
    Public Property Tooltips() As FieldTooltip()
        Get
            Return _tooltips
        End Get
        Set(ByVal value As FieldTooltip())
            _tooltips = value
        End Set
    End Property

#End Region

#Region "Methods"


    ' gets a list of all the tootips
    Public Function GetAllNames() As ArrayList
        Dim al As New ArrayList
        ' Names come back in array order with Nothing entries skipped, and with no array the list
        ' is empty.
        If _tooltips Is Nothing Then
        Else
            Dim i As Integer
            For i = 0 To _tooltips.GetUpperBound(0)
                If _tooltips(i) Is Nothing Then
                Else
                    al.Add(_tooltips(i).Name)
                End If
            Next i
        End If
        Return al
    End Function

    ' retrieves a tooltip
    Public Function GetTooltip(ByVal Name As String) As FieldTooltip
        If _ht Is Nothing Then
            CreateHash()
        End If
        ' A name that is not in the table gives Nothing, while a Nothing name makes the Hashtable
        ' throw ArgumentNullException.
        Return CType(_ht(Name), FieldTooltip)
    End Function

    ' Adds a tooltip
    Public Sub AddTooltip(ByVal Tooltip As FieldTooltip)
        If _ht Is Nothing Then
            CreateHash()
        End If
        ' Replacing in place needs the name to be in the table and the stored object to still be
        ' in the array. Array.IndexOf compares by reference here, because FieldTooltip does not
        ' override Equals.
        If Not Tooltip Is Nothing AndAlso Not Tooltip.Name Is Nothing AndAlso Not _tooltips Is Nothing AndAlso _ht.ContainsKey(Tooltip.Name) Then
            Dim idx As Integer = Array.IndexOf(_tooltips, _ht(Tooltip.Name))
            If idx >= 0 Then
                _tooltips(idx) = Tooltip
                _ht(Tooltip.Name) = Tooltip
                Exit Sub
            End If
        End If
        If _tooltips Is Nothing Then
            ReDim _tooltips(0)
        Else
            ReDim Preserve _tooltips(_tooltips.GetUpperBound(0) + 1)
        End If
        _tooltips(_tooltips.GetUpperBound(0)) = Tooltip

        If _ht Is Nothing Then
            CreateHash()
        End If

        ' Add throws for a Nothing tooltip, a Nothing name or a name already in the table. The
        ' exception is dropped, so the array keeps the new entry while lookups still return the
        ' earlier one.
        Try
            _ht.Add(Tooltip.Name, Tooltip)
        Catch ex As Exception
        End Try
    End Sub

    'Removes a tooltip from the manager
    Public Sub RemoveTooltip(ByVal LabelName As String)
        Dim i As Integer

        Dim TempTooltips() As FieldTooltip
        ReDim TempTooltips(0)

        If Not (_tooltips Is Nothing) Then


            ' Every entry with a different name is copied into TempTooltips, which always keeps
            ' one empty slot at its end. Worked example: removing B from {A, B, C} puts A in slot
            ' 0 (size 2), then C in slot 1 (size 3), and the trim below leaves {A, C}.
            For i = 0 To _tooltips.GetUpperBound(0)
                If Not _tooltips(i) Is Nothing Then
                    If Not _tooltips(i).Name = LabelName Then
                        TempTooltips(TempTooltips.GetUpperBound(0)) = _tooltips(i)
                        ReDim Preserve TempTooltips(TempTooltips.GetUpperBound(0) + 1)
                    End If
                End If
            Next i

            'remove last empty one
            If TempTooltips.GetUpperBound(0) > 0 Then
                ' When nothing is kept, the array stays at one slot holding Nothing, because the
                ' trim only runs above one slot.
                ReDim Preserve TempTooltips(TempTooltips.GetUpperBound(0) - 1)
            End If
            _tooltips = TempTooltips
        End If

        If Not _ht Is Nothing Then
            ' Hashtable.Remove does nothing for a missing key, and the Catch covers a Nothing
            ' name.
            Try
                _ht.Remove(LabelName)
            Catch ex As Exception
            End Try

        End If
    End Sub


    ' creates the hash table
    Private Function CreateHash()
        _ht = New Hashtable
        If Not _tooltips Is Nothing Then
            Dim i As Integer
            ' Duplicate names and Nothing entries make Add throw and are skipped, so the first
            ' tooltip with a given name wins.
            For i = 0 To _tooltips.GetUpperBound(0)
                Try
                    _ht.Add(_tooltips(i).Name, _tooltips(i))
                Catch ex As Exception

                End Try

            Next i
        End If
        Return Nothing
    End Function
#End Region

#Region "shared methods"

    ' Deserializes the object and returns the tooltip manager
    Public Shared Function Load(ByVal File As String) As FieldTooltipManager
        Dim fsm As New FieldTooltipManager
        Dim fs As FileStream = Nothing
        Try

            fs = New FileStream(File, FileMode.Open)
            Dim x As New XmlSerializer(GetType(FieldTooltipManager))
            fsm = CType(x.Deserialize(fs), FieldTooltipManager)  ' deserializes from the file and sets the return value.
            fs.Close()

        Catch ex As Exception
            ' A missing file is not an error, and the new empty manager is returned. Any failure
            ' on an existing file, such as malformed XML, is rethrown to the caller.
            If System.IO.File.Exists(File) Then Throw
        Finally
            If Not fs Is Nothing Then
                fs.Close()
            End If
        End Try

        Return fsm
    End Function

    ' Serializes the object and returns true or false
    Public Shared Function Save(ByVal Mgr As FieldTooltipManager, ByVal File As String) As Boolean

        Dim fs As FileStream = Nothing
        Try
            ' FileMode.Create overwrites an existing file. Any failure while writing is reported
            ' as False rather than thrown.
            fs = New FileStream(File, FileMode.Create)
            Dim x As New XmlSerializer(GetType(FieldTooltipManager))
            If Not fs Is Nothing Then
                x.Serialize(fs, Mgr)
                fs.Close()
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally
            If Not fs Is Nothing Then
                fs.Close()
            End If
        End Try
    End Function

#End Region
End Class

Public Class FieldTooltip

#Region "contructors"
    Public Sub New()

    End Sub

    Public Sub New(ByVal LabelName As String)
        _Name = LabelName
    End Sub

#End Region

#Region "variables"
    Private _TooltipText As String
    Private _Name As String

    Public Shared cEmpty As String = "(Empty)"
    Public Shared cPlaceHolderForReturn As String = "^"

#End Region

#Region "Properties"

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    <XmlIgnore()> Public ReadOnly Property Text() As String
        Get
            ' Nothing also equals String.Empty here, so both give Nothing. Worked example:
            ' 'Line1^Line2' comes back as two lines. Text is XmlIgnore, so only Name and
            ' TooltipText are saved.
            If Not _TooltipText = String.Empty Then
                Return _TooltipText.Replace(cPlaceHolderForReturn, ControlChars.NewLine)
            End If
            Return Nothing
        End Get
    End Property

    Public Property TooltipText() As String
        Get
            Return _TooltipText
        End Get
        Set(ByVal value As String)
            _TooltipText = value
        End Set
    End Property

#End Region
End Class
