' Keeps named numbering schemes in an Autonumbers.ini file under the configured template folder,
' with one INI section per scheme. AutonumberManager opens that file and wraps each section name
' in an Autonumber, which reads its Syntax and Next keys lazily and writes them back on every set.
' AutoNumberEditor shows frmSelect modally with the button's layout type and current value.
' frmSelect fills its list through AutonumberManager, so the editor gets back either a scheme name
' or an empty string.
Imports System.Drawing.Design

Public Class AutoNumberEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    ''' <summary>
    ''' Gets the button from the grid's context, and if that fails it warns and returns Nothing. On
    ''' OK, the picked name replaces the value, or String.Empty when None was picked. On Cancel, the
    ''' value passed in comes back unchanged.
    ''' </summary>
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim MyButtonComponent As Component.ExcelQuoteInvoiceMakerButton
        Try
            MyButtonComponent = context.Instance
        Catch ex As Exception
            MsgBox("Unable to get the button's instance)")
            Return Nothing
        End Try
        Using frm As New frmSelect(MyButtonComponent.LayoutType, value)
            If frm.ShowDialog() = DialogResult.OK Then
                Return frm.ReturnedValue
            End If
        End Using

        Return value
    End Function
End Class


''' <summary>
''' One scheme backed by a section of the shared INI file. The section name is its identity, and the
''' object holds no other state until a property is read.
''' </summary>
Public Class Autonumber

    Private _Name As String
    Private _Syntax As String
    Private _NextNumber As String
    Private _AutonumberFile As ACTExpo.Files.OldIniFile

    Public Sub New(ByVal Name As String, ByVal AutonumberFile As ACTExpo.Files.OldIniFile)
        _Name = Name
        _AutonumberFile = AutonumberFile
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    ''' <summary>
    ''' Removes the whole section, so both keys go with it. Any exception from the file is turned
    ''' into False.
    ''' </summary>
    Public Function Delete() As Boolean
        Try
            _AutonumberFile.DeleteSection(_Name)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Private _SpecificDefaultDocumentLocation As String

    Public Property Syntax() As String
        Get
            ' In VB a Nothing string equals String.Empty, so the first read loads from the file
            ' and defaults to [#]. If the stored value is empty, it is read again on each get.
            If _Syntax = String.Empty Then
                _Syntax = _AutonumberFile.GetKeyValue(_Name, "Syntax", "[#]")
            End If
            Return _Syntax
        End Get
        Set(ByVal Value As String)
            _Syntax = Value
            _AutonumberFile.SetKeyValue(_Name, "Syntax", _Syntax)
        End Set
    End Property

    Public Property NextNumber() As String
        Get
            ' Uses the same lazy load as Syntax. The number is kept as text and defaults to "1"
            ' when the key is missing.
            If _NextNumber = String.Empty Then
                _NextNumber = _AutonumberFile.GetKeyValue(_Name, "Next", "1")
            End If
            Return _NextNumber
        End Get
        Set(ByVal Value As String)
            _NextNumber = Value
            _AutonumberFile.SetKeyValue(_Name, "Next", _NextNumber)
        End Set
    End Property

End Class

Public Class AutonumberManager

    Public Shared Function GetAutonumbers(ByVal Table As ACTExpo.ACTFunctions.TableType) As List(Of Autonumber)
        Dim liAutonumbers As New List(Of Autonumber)
        Dim ComponentAutonumbersFile As ACTExpo.Files.OldIniFile
        Dim Sections As ArrayList
        Dim i As Integer
        Dim CurrentAutonumber As Autonumber

        ' Each call opens the file again from the template folder setting, so schemes added since
        ' the last call are seen.
        ComponentAutonumbersFile = New ACTExpo.Files.OldIniFile(modAddon.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(modAddon.TEMPLATE_FOLDER) & "\Autonumbers.ini")

        Sections = ComponentAutonumbersFile.GetSectionNames
        For i = 0 To Sections.Count - 1
            CurrentAutonumber = New Autonumber(Sections(i), ComponentAutonumbersFile)
            liAutonumbers.Add(CurrentAutonumber)
        Next
        ' Callers must handle Nothing, because an empty file gives Nothing rather than an empty
        ' list.
        If liAutonumbers.Count = 0 Then Return Nothing
        Return liAutonumbers
    End Function

    Public Shared Function NameExists(ByVal Name As String) As Boolean
        Dim ComponentAutonumbersFile As New ACTExpo.Files.OldIniFile(modAddon.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(modAddon.TEMPLATE_FOLDER) & "\Autonumbers.ini")
        Dim Sections As ArrayList = ComponentAutonumbersFile.GetSectionNames
        Dim i As Integer
        Dim CurrentAutonumber As Autonumber

        For i = 0 To Sections.Count - 1
            CurrentAutonumber = New Autonumber(Sections(i), ComponentAutonumbersFile)
            If CurrentAutonumber.Name = Name Then Return True
        Next

        Return False

    End Function

End Class
