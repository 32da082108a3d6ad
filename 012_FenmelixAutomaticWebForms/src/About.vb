' Defines the add-in's persisted settings, a few string-valued style holders and two helper
' classes. AppSettings creates one shared setting object per stored key, each with a default, so
' other code reads and writes a setting through its field rather than by key string. Validation
' turns the configured URL-validation field name into a field descriptor for the current form's
' entity type, and returns Nothing when none can be resolved. Various provides helpers for
' stripping markup and for scheduling on five-minute clock boundaries.
Imports System.Text.RegularExpressions
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebForms.AutoForms

''' <summary>
''' The first argument of each setting is its stored key, which often differs from the field name
''' (RESULTWOPARENT_* use NoParentWindow* keys), so renaming a field keeps the stored value but
''' changing the key string does not.
''' </summary>
Friend Module AppSettings

    Friend ReadOnly LASTFORM As New ApplicationSettings.StringSetting("Last", "")

    Friend ReadOnly APIKEY As New ApplicationSettings.StringSetting("APIKey", "")

    Friend ReadOnly CUSTOMERID As New ApplicationSettings.StringSetting("CustomerID", "")

    Friend ReadOnly EDITLABEL_HEIGHT As New ApplicationSettings.StringSetting("EditLabelHeight", 160)

    Friend ReadOnly EDITLABEL_WIDTH As New ApplicationSettings.StringSetting("EditLabelWidth", 470)

    Friend ReadOnly EDITLABEL2_HEIGHT As New ApplicationSettings.StringSetting("EditLabel2Height", 160)

    Friend ReadOnly EDITLABEL2_WIDTH As New ApplicationSettings.StringSetting("EditLabel2Width", 470)

    Friend ReadOnly LASTSOFTWAREUPDATE_CHECK As New ApplicationSettings.StringSetting("LastSoftwareCheck", "")

    Friend ReadOnly RESULTWOPARENT_WINDOWWIDTH As New ApplicationSettings.StringSetting("NoParentWindowWidth", "620")

    Friend ReadOnly RESULTWOPARENT_WINDOWHEIGHT As New ApplicationSettings.StringSetting("NoParentWindowHeight", "230")

    Friend ReadOnly RESULTWOPARENT_WINDOWLEFT As New ApplicationSettings.StringSetting("NoParentWindowLeft", "620")

    Friend ReadOnly RESULTWOPARENT_WINDOWTOP As New ApplicationSettings.StringSetting("NoParentWindowTop", "230")

    Friend ReadOnly RESULTWOPARENT_COLWIDTH0 As New ApplicationSettings.StringSetting("NoParentWindowColWidth0", "200")

    Friend ReadOnly RESULTWOPARENT_COLWIDTH1 As New ApplicationSettings.StringSetting("NoParentWindowColWidth1", "200")

    Friend ReadOnly MULTIPAGES_WINDOW_WIDTH As New ApplicationSettings.StringSetting("MultipagesWindowWidth", "645")

    Friend ReadOnly MULTIPAGES_WINDOW_HEIGHT As New ApplicationSettings.StringSetting("MultipagesWindowHeight", "538")

    Friend ReadOnly MAX_POOL_SIZE As New ApplicationSettings.StringSetting("MaxPoolSize", 30)

    Friend ReadOnly MAX_MESS_SIZE As New ApplicationSettings.StringSetting("MaxMessSize", 10)

    Friend ReadOnly MAX_STRINGCONTENT_LENGTH As New ApplicationSettings.StringSetting("MaxStringContentLength", 12)

    Friend ReadOnly MAX_ARRAY_LENGTH As New ApplicationSettings.StringSetting("MaxArrayLength", 16)

    Friend ReadOnly MAX_BYTESPERREAD As New ApplicationSettings.StringSetting("MaxBytesPerRead", 4)

    Friend ReadOnly MAX_NAMETABLECHAR_COUNT As New ApplicationSettings.StringSetting("MaxNameTableCharCount", 16)

    Friend ReadOnly MAX_DEPTH As New ApplicationSettings.StringSetting("MaxDepth", 32)

    Friend ReadOnly NEXTPAGE_WIDTH As New ApplicationSettings.StringSetting("NextPageWidth", "556")

    Friend ReadOnly NEXTPAGE_HEIGHT As New ApplicationSettings.StringSetting("NextPageHeight", "440")

    Friend ReadOnly NEXTPAGE_COL0 As New ApplicationSettings.StringSetting("NextPageCol0", "150")

    Friend ReadOnly CUSTOMSTYLESHEETPAGE_WIDTH As New ApplicationSettings.StringSetting("CSSPageWidth", "430")

    Friend ReadOnly CUSTOMSTYLESHEETPAGE_HEIGHT As New ApplicationSettings.StringSetting("CSSPageHeight", "430")

    Friend ReadOnly NUMBER_DAYS As New ApplicationSettings.StringSetting("NumberDays", "14")

    Friend ReadOnly DISPLAY_IN_LIST As New ApplicationSettings.BooleanSetting("DisplayInList", True)

    Friend ReadOnly DISABLE_ADMINBLOCK_IMPORTSETTINGS As New ApplicationSettings.BooleanSetting("DisableAdminBlockImportSettings", False)

    Friend ReadOnly DISABLE_ADMINBLOCK_RESETIMPORTS As New ApplicationSettings.BooleanSetting("DisableResetImportsAdminBlock", False)

    Friend ReadOnly MASTER_DB As New ApplicationSettings.StringSetting("MasterDB", "")

    ''' <summary>
    ''' This default is computed from the add-in's DataFolder when the module's shared fields are
    ''' first initialized, and it is not recomputed afterwards.
    ''' </summary>
    Friend ReadOnly STYLE_FOLDER As New ApplicationSettings.StringSetting("StyleFolder", System.IO.Path.Combine(Plugin.ThisAddon.DataFolder, "Styles"))

    Friend ReadOnly LAST_GALLERYPAGE As New ApplicationSettings.StringSetting("LastGalleryPage", "0")

    Friend ReadOnly LAST_GALLERYCATEGORY As New ApplicationSettings.StringSetting("LastGalleryCategory", "All categories")

    ''' <summary>
    ''' All five import flags default to True, so on first use every import category starts switched
    ''' on.
    ''' </summary>
    Friend ReadOnly LASTIMPORT_GENERAL_ON As New ApplicationSettings.BooleanSetting("LastImportGeneralOn", True)

    Friend ReadOnly LASTIMPORT_COLORS_ON As New ApplicationSettings.BooleanSetting("LastImportColorsOn", True)

    Friend ReadOnly LASTIMPORT_FONTS_ON As New ApplicationSettings.BooleanSetting("LastImportFontsOn", True)

    Friend ReadOnly LASTIMPORT_BORDERS_ON As New ApplicationSettings.BooleanSetting("LastImportBordersOn", True)

    Friend ReadOnly LASTIMPORT_CALLOUTS_ON As New ApplicationSettings.BooleanSetting("LastImportCalloutsOn", True)

End Module

''' <summary>
''' Holds font settings, with each size kept as a string, so no unit or numeric range is enforced
''' here.
''' </summary>
Public Class FontInfo

    Public Property FontFamily As String

    Public Property TitleFontSize As String

    Public Property IntroTextFontSize As String

    Public Property LabelFontSize As String

    Public Property FieldFontSize As String

    Public Property GroupTitleFontSize As String

    Public Property GoogleFontParameters As String

End Class

''' <summary>
''' Holds field padding and corner radius as unparsed strings.
''' </summary>
Public Class FieldInfo

    Public Property FieldPadding As String

    Public Property FieldRoundCornerRadius As String

End Class

''' <summary>
''' Holds callout offsets to the right and to the bottom as unparsed strings.
''' </summary>
Public Class CallOutInfo

    Public Property OffsetTowardRight As String

    Public Property OffsetTowardBottom As String

End Class

#Region "Gestion de la validation par une URL"
Public Class Validation
    ''' <summary>
    ''' Picks the field-descriptor lookup that matches the form's entity type (contact, company,
    ''' group or deal). Every lookup swallows its exception, so an unknown field name, any other
    ''' entity type or no configured field all return Nothing, and callers must check for it.
    ''' </summary>
    Public Shared Function GetURLValidationField(ByVal curForm As AutoForm, ByVal fis As FormImportSettings) As Act.Framework.ComponentModel.DBFieldDescriptor
        Dim fieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
        If (fis.Data.ValidationURLField <> String.Empty) Then
            Select Case CType(curForm.EntityTypeID, ACTFunctions.TableType)
                Case ACTFunctions.TableType.contact
                    Try
                        ' The second argument is the zero value of FieldNameType, and every branch
                        ' passes it the same way.
                        fieldDescriptor = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(fis.Data.ValidationURLField, CType(0, Act.Framework.MutableEntities.FieldNameType))
                    Catch ex As Exception
                    End Try
                Case ACTFunctions.TableType.company
                    Try
                        fieldDescriptor = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor(fis.Data.ValidationURLField, CType(0, Act.Framework.MutableEntities.FieldNameType))
                    Catch ex As Exception
                    End Try
                Case ACTFunctions.TableType.group
                    Try
                        fieldDescriptor = Plugin.ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor(fis.Data.ValidationURLField, CType(0, Act.Framework.MutableEntities.FieldNameType))
                    Catch ex As Exception
                    End Try
                Case ACTFunctions.TableType.deal
                    Try
                        fieldDescriptor = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityFieldDescriptor(fis.Data.ValidationURLField, CType(0, Act.Framework.MutableEntities.FieldNameType))
                    Catch ex As Exception
                    End Try
            End Select
        End If

        Return fieldDescriptor
    End Function

    ''' <summary>
    ''' Reaches the same result through ACTFunctions.GetFieldDescriptor, but first checks that Data
    ''' is present. It has no Try block, so an exception from that lookup reaches the caller.
    ''' </summary>
    Public Shared Function GetURLValidationField(ByVal curForm As AutoForm, ByVal validationSettings As ValidationSettings) As Act.Framework.ComponentModel.DBFieldDescriptor
        Dim fieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

        If validationSettings.Data IsNot Nothing Then
            If Not validationSettings.Data.ValidationURLField = String.Empty Then
                fieldDescriptor = ACTFunctions.GetFieldDescriptor(Plugin.ACTAPPL, CType(curForm.EntityTypeID, ACTFunctions.TableType), validationSettings.Data.ValidationURLField)
            End If
        End If

        Return fieldDescriptor
    End Function
End Class
#End Region

Public Class Various

    ''' <summary>
    ''' The lazy pattern removes each '&lt;' with at least one following character, newlines
    ''' included, up to the nearest '&gt;'. For example, "&lt;b&gt;Hi&lt;/b&gt;" becomes "Hi", an
    ''' empty "&lt;&gt;" is kept, and "a &lt; b &gt; c" becomes "a  c". Regex.Replace throws if the
    ''' input is Nothing.
    ''' </summary>
    Public Shared Function StripAllHTMLTags(ByVal syntax As String) As String
        Dim ReturnVal As String = Nothing
        ReturnVal = Regex.Replace(syntax, "<(.|\n)+?>", "")
        Return ReturnVal
    End Function

    ''' <summary>
    ''' Returns the wait in minutes until the clock minute reaches a multiple of five. It moves one
    ''' step further when that boundary is two minutes or less away, so the result is always 3 to 7.
    ''' </summary>
    Public Shared Function MinutesToAddToGetToSafeNext5minuteIncrement() As Integer
        Dim safetyThreshold As Integer = 2
        Dim nowMinutes As Integer = Now().Minute
        ' Minute is 0 to 59, so this value is 1 to 5. At minute 12 it is 3, which is returned as
        ' is. At minute 13 it is 2, so 7 is returned to reach minute 20.
        Dim minutesUntil5minutesStep As Integer = 5 - (nowMinutes Mod 5)

        If minutesUntil5minutesStep = 0 Then
            Return 5
        ElseIf minutesUntil5minutesStep > safetyThreshold Then
            Return minutesUntil5minutesStep
        Else
            Return minutesUntil5minutesStep + 5
        End If

    End Function

End Class
