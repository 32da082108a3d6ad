' Holds the settings of one calculation, loaded from its ini-style XML file: target field name,
' overwrite mode, append text, calculation syntax and four update flags. The constructor reads
' every value once into fields. Each setter updates its field and at once writes the same key back
' through the base ChangeValue, so memory and file stay in step key by key. TargetField alone
' resolves a field descriptor from the stored name and the table the base class takes from the
' file name.
Imports Fenmelix.Shared
Imports Act.Framework
Imports Fenmelix.Shared.Base
Imports Act.Shared
Imports Fenmelix.AutoFieldCalculations.Common

Friend Class clsCalculation
    Inherits clsCalculationFile
    ''' <summary>
    ''' This copy is separate from the base class's private copy of the same file.
    ''' </summary>
    Private _fi As clsAFCFile
    Private _tgtField As Object
    Private dbName As String

    Private tgtFieldName As String
    Private ow As Plugin.OverwriteType
    Private sAppend As String
    Private sCalc As String

    Private bFlashAfterUpdate As Boolean
    Private bRefreshViewAfterUpdate As Boolean
    Private bSaveRecordAfterUpdate As Boolean
    Private bSaveRecordBeforeUpdate As Boolean

    Public Sub New(ByVal fi As clsAFCFile)
        MyBase.New(fi)
        Dim xml As xmlIniReader = Nothing
        _fi = fi
        Try
            ' The file is opened for reading (False). If one read fails, the exception is
            ' swallowed, and every value after it keeps its default of empty string or False.
            xml = New xmlIniReader(_fi.Fullname, False)
            tgtFieldName = xml.GetKeyValue("Calculation", "TargetField", "")
            ' The string is converted implicitly to the enum, so the default "0" gives the member
            ' whose value is 0.
            ow = xml.GetKeyValue("Calculation", "Overwrite", "0")
            sAppend = xml.GetKeyValue("Calculation", "Append", "-")
            sCalc = xml.GetKeyValue("Calculation", "Calc", "")

            ' Each flag is stored as "1" or "0" and converted implicitly, "1" to True and "0" to
            ' False. The setters below write back in the same form.
            bFlashAfterUpdate = xml.GetKeyValue("Calculation", "FlashControl", "0")
            bRefreshViewAfterUpdate = xml.GetKeyValue("Calculation", "RefreshView", "0")
            bSaveRecordAfterUpdate = xml.GetKeyValue("Calculation", "SaveRecord", "0")
            bSaveRecordBeforeUpdate = xml.GetKeyValue("Calculation", "SaveRecordBefore", "0")
        Catch ex As Exception
        Finally
            Try
                ' If the reader could not be created, xml is still Nothing here, and the failing
                ' Close is caught by this inner Try.
                xml.Close(False)
            Catch ex As Exception
            End Try
        End Try
    End Sub

    Public Property TargetField() As Object
        Get
            ' A descriptor assigned through the setter is returned as is. Otherwise the lookup
            ' below runs on every call, and its result is not kept.
            If _tgtField IsNot Nothing Then
                Return _tgtField
            End If
            Try
                ' The base class's Table decides which collection resolves the stored name; any
                ' lookup failure returns Nothing.
                Select Case Table
                    Case clsCalculationFile.TableType.Contact
                        Return Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(tgtFieldName)
                    Case clsCalculationFile.TableType.Company
                        Return Plugin.ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor(tgtFieldName)
                    Case clsCalculationFile.TableType.Group
                        Return Plugin.ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor(tgtFieldName)
                End Select
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            ' A value that is none of the three descriptor types is ignored without error, and
            ' both the cached field and the file stay unchanged.
            If Not TypeOf Value Is Act.Framework.Contacts.ContactFieldDescriptor AndAlso Not TypeOf Value Is Act.Framework.Companies.CompanyFieldDescriptor AndAlso Not TypeOf Value Is Act.Framework.Groups.GroupFieldDescriptor Then
                Exit Property
            End If
            _tgtField = Value
            ' Only the field's name is saved, so after a reload the getter must resolve it again.
            Call ChangeValue("Calculation", "TargetField", Value.Name)
        End Set
    End Property

    Public Property Overwrite() As Plugin.OverwriteType
        Get
            Return ow
        End Get
        Set(ByVal Value As Plugin.OverwriteType)
            ow = Value
            Call ChangeValue("Calculation", "Overwrite", Value)
        End Set
    End Property

    Public Property AppendString() As String
        Get
            Return sAppend
        End Get
        Set(ByVal Value As String)
            sAppend = Value
            Call ChangeValue("Calculation", "Append", Value)
        End Set
    End Property

    Public Property CalcSyntax() As clsCalcSyntax
        Get
            ' Each read builds a new syntax object from the stored text. Changes to a returned
            ' instance are saved only when it is assigned back.
            Return New clsCalcSyntax(sCalc)
        End Get
        Set(ByVal Value As clsCalcSyntax)
            ' The syntax is stored with field IDs. sCalc and the file are updated only when no
            ' "Unknown_Field" marker is found.
            Dim sNewCalc As String = Value.SyntaxWithFieldIDs
            If sNewCalc.IndexOf("Unknown_Field") > -1 Then
                Throw New Exception("This calculation contains unrecognized fields! You should verify its syntax." & Chr(13) & Chr(13) & _
                "Open the syntax editor and make sure you use the field dropdown list to insert a field.")
            End If
            sCalc = sNewCalc
            Call ChangeValue("Calculation", "Calc", sCalc)
        End Set
    End Property

    Public Property FlashAfterUpdate() As Boolean
        Get
            Return bFlashAfterUpdate
        End Get
        Set(ByVal Value As Boolean)
            bFlashAfterUpdate = Value
            If Value = True Then
                ' Every setter opens and closes the file once per call, so setting several options
                ' means several separate file writes.
                Call ChangeValue("Calculation", "FlashControl", "1")
            Else
                Call ChangeValue("Calculation", "FlashControl", "0")
            End If
        End Set
    End Property

    Public Property RefreshViewAfterUpdate() As Boolean
        Get
            Return bRefreshViewAfterUpdate
        End Get
        Set(ByVal Value As Boolean)
            bRefreshViewAfterUpdate = Value
            If Value = True Then
                Call ChangeValue("Calculation", "RefreshView", "1")
            Else
                Call ChangeValue("Calculation", "RefreshView", "0")
            End If
        End Set
    End Property

    Public Property SaveRecordAfterUpdate() As Boolean
        Get
            Return bSaveRecordAfterUpdate
        End Get
        Set(ByVal Value As Boolean)
            bSaveRecordAfterUpdate = Value
            If Value = True Then
                Call ChangeValue("Calculation", "SaveRecord", "1")
            Else
                Call ChangeValue("Calculation", "SaveRecord", "0")
            End If
        End Set
    End Property

    Public Property SaveRecordBeforeUpdate() As Boolean
        Get
            Return bSaveRecordBeforeUpdate
        End Get
        Set(ByVal Value As Boolean)
            bSaveRecordBeforeUpdate = Value
            If Value = True Then
                Call ChangeValue("Calculation", "SaveRecordBefore", "1")
            Else
                Call ChangeValue("Calculation", "SaveRecordBefore", "0")
            End If
        End Set
    End Property

End Class
