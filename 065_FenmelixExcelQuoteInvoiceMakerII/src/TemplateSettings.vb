''' <summary>
''' Reads and writes one template's settings in Plugin.TemplateSettingsFile, an ini-style file keyed
''' by section and key. The constructors fix a section to read from once. That is the template's own
''' section if one exists, otherwise "Default". Every setter writes under the template's own name,
''' while every getter reads from the section chosen at construction. So a value set on an object
''' built while the template had no section is not read back by that same object. ProductSortField
''' turns the DefaultProductSort text into an opportunity-product field descriptor.
''' </summary>
Public Class TemplateSettings

    Public Enum TypeOfAttachment

        HistoryTabAsFile
        HistoryTabAsShortcut
        DocumentAsFile
        DocumentsTabAsShortcut

    End Enum

    Public Property TemplateName As String
    ''' <summary>
    ''' Set only in the constructors and never refreshed afterwards.
    ''' </summary>
    Private _sectionNameForReading As String        '   The name of the section in the ini file only for reading, not to be used ofr updating.

    Public Sub New(templateNameWithExtension As String)

        TemplateName = templateNameWithExtension
        _sectionNameForReading = GetSectionNameForReading(templateNameWithExtension)

    End Sub

    Public Sub New(template As System.IO.FileInfo)

        TemplateName = template.Name
        _sectionNameForReading = GetSectionNameForReading(template.Name)

    End Sub

    ''' <summary>
    ''' An exact, case-sensitive match on the template name wins and ends the scan, while "Default"
    ''' is matched in any case. For example, with sections "default" and "Quote.xlsx" and the
    ''' template "quote.xlsx", there is no exact match, so "Default" is returned.
    ''' </summary>
    Private Function GetSectionNameForReading(templateName As String) As String

        '   If we find a section for this named template then use it, ortherwise default to the Default section.
        '   If "default" is not in the file for whatever reason (happened ot me in development and also with a support case)
        '   then don't override.
        Dim sectionNameForReading As String = templateName
        Dim foundExactTemplateMatch As Boolean
        Dim foundDefaultSection As Boolean

        For Each templateSection As String In Plugin.TemplateSettingsFile.GetSectionNames

            If templateSection = templateName Then

                foundExactTemplateMatch = True
                Exit For

            ElseIf templateSection.ToLower = "Default".ToLower Then

                foundDefaultSection = True

            End If

        Next

        ' With neither section present, the template name is returned even though it has no
        ' section, so each getter falls back to its own default value.
        If Not foundExactTemplateMatch AndAlso foundDefaultSection Then

            sectionNameForReading = "Default"

        End If

        Return sectionNameForReading

    End Function

    Public Property NamingConvention As String
        Set(value As String)

            Plugin.TemplateSettingsFile.SetKeyValue(TemplateName, "NamingConvention", value)

        End Set
        Get

            ' A missing key yields the literal "[TemplateName]".
            Return Plugin.TemplateSettingsFile.GetKeyValue(_sectionNameForReading, "NamingConvention", "[TemplateName]")


        End Get
    End Property

    Public Property ReplacementCharacter As String
        Set(value As String)

            Plugin.TemplateSettingsFile.SetKeyValue(TemplateName, "ReplacementCharacter", value)

        End Set
        Get

            ' No fallback value is passed here, unlike the other getters.
            Return Plugin.TemplateSettingsFile.GetKeyValue(_sectionNameForReading, "ReplacementCharacter")

        End Get
    End Property

    Public Property AttachmentType As TypeOfAttachment
        Set(value As TypeOfAttachment)

            ' CStr on an enum gives its number, so DocumentAsFile is stored as "2".
            Plugin.TemplateSettingsFile.SetKeyValue(TemplateName, "AttachmentType", CStr(value))

        End Set
        Get

            Dim sValue As String = Plugin.TemplateSettingsFile.GetKeyValue(_sectionNameForReading, "AttachmentType", CStr(TypeOfAttachment.HistoryTabAsFile))

            ' The stored number converts back to the enum, and a missing key reads as "0", which
            ' is HistoryTabAsFile. Text that is not numeric makes the conversion throw.
            Return CType(sValue, TypeOfAttachment)

        End Get
    End Property

    Public Property DeleteBlankLines As Boolean
        Set(value As Boolean)

            ' Stored as "1" or "0" rather than as True or False.
            Plugin.TemplateSettingsFile.SetKeyValue(TemplateName, "DeleteBlankLines", IIf(value = True, "1", "0"))

        End Set
        Get

            Dim tValue As String = Plugin.TemplateSettingsFile.GetKeyValue(_sectionNameForReading, "DeleteBlankLines", "1")

            ' A missing key reads as true, and any stored text other than "1" reads as false.
            Return (tValue = "1")

        End Get
    End Property

    Public Property DefaultAutoNumber As String
        Set(value As String)

            Plugin.TemplateSettingsFile.SetKeyValue(TemplateName, "DefaultAutoNumber", value)

        End Set
        Get

            Return Plugin.TemplateSettingsFile.GetKeyValue(_sectionNameForReading, "DefaultAutoNumber", "")

        End Get
    End Property

    Public Property DefaultFileFormat As String
        Set(value As String)

            Plugin.TemplateSettingsFile.SetKeyValue(TemplateName, "DefaultFileFormat", value)

        End Set
        Get

            Return Plugin.TemplateSettingsFile.GetKeyValue(_sectionNameForReading, "DefaultFileFormat", "")

        End Get
    End Property

    ''' <summary>The field that a merge writes the autonumber it used into (its name; empty for none).</summary>
    Public Property AutoNumberTransferField As String
        Set(value As String)
            Plugin.TemplateSettingsFile.SetKeyValue(TemplateName, "AutoNumberTransferField", value)
        End Set
        Get
            Return Plugin.TemplateSettingsFile.GetKeyValue(_sectionNameForReading, "AutoNumberTransferField", "")
        End Get
    End Property

    Public Property DefaultProductSort As String
        Set(value As String)

            Plugin.TemplateSettingsFile.SetKeyValue(TemplateName, "DefaultProductSort", value)

        End Set
        Get

            Return Plugin.TemplateSettingsFile.GetKeyValue(_sectionNameForReading, "DefaultProductSort", "")

        End Get
    End Property

    Public Property DefaultProductSortOrder As Integer
        Set(value As Integer)

            Plugin.TemplateSettingsFile.SetKeyValue(TemplateName, "DefaultProductSortOrder", CStr(value))

        End Set
        Get

            Dim tValue As String = Plugin.TemplateSettingsFile.GetKeyValue(_sectionNameForReading, "DefaultProductSortOrder", "0")
            ' A missing key gives 0, and text that is not numeric makes CInt throw.
            Return CInt(tValue)

        End Get
    End Property

    Public ReadOnly Property ProductSortField As Act.Framework.CustomEntities.CustomEntityFieldDescriptor
        Get

            '   The public property has set a value - for the DefaultProductSort, we set a text value - now
            '   need to determine if that can be parsed to a CustomEntityFieldDescriptor.

            Dim fieldDesc As Act.Framework.CustomEntities.CustomEntityFieldDescriptor = Nothing

            ' An empty sort name skips the framework lookup entirely.
            If DefaultProductSort <> String.Empty Then

                Dim customEntityFieldDescriptors As Act.Framework.CustomEntities.CustomEntityFieldDescriptor() =
                                     Plugin.ACTAPPL.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors()

                For Each descriptor In customEntityFieldDescriptors

                    ' The comparison is against the field's display name, not an internal name,
                    ' and the first match wins.
                    If descriptor.DisplayName = DefaultProductSort Then

                        fieldDesc = descriptor
                        Exit For

                    End If

                Next

            End If

            ' Returns Nothing when no sort name is set or no descriptor has that display name.
            Return fieldDesc

        End Get
    End Property


End Class
