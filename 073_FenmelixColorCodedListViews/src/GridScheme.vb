' GridScheme holds a named display scheme for a C1FlexGrid list view: colors kept as HTML color
' strings, border settings, margins, row height and a font description. The Html strings become
' Color values only when read, through ColorTranslator, and the font description is parsed with
' the grid's own font as a fallback. Save writes the whole object as XML to the path from
' GetFileName, which joins the preferences data folder, the cleaned Name and SCHEME_EXTENSION.
' Clone builds a new scheme with the same settings, optionally renamed.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports C1.Win.C1FlexGrid
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Windows
Imports Plugin

<Serializable> Public Class GridScheme


    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor to create an instance before it fills in
    ''' the public properties.
    ''' </summary>
    <Obsolete("For serialization purposes only.")>
    Public Sub New()

    End Sub

    Public Sub New(name As String, viewType As ViewType)
        Me.Name = name
        Me.ViewType = viewType

    End Sub

    Public Property Name As String
    Public Property ViewType As ViewType
    Public Property FontDescription As String

    ''' <summary>
    ''' These defaults apply to new instances and to XML files that lack the element, since the
    ''' serializer sets only the properties present in the file.
    ''' </summary>
    Public Property BorderColorHtml As String = "Transparent"
    Public Property Colors As SchemeColors
    Public Property HightlightBackColorHtml As String = "#3399FF"
    Public Property HightLightForeColorHtml As String = "White"
    Public Property BorderDirection As BorderDirEnum
    Public Property BorderStyle As BorderStyleEnum = CType(6, BorderStyleEnum)
    Public Property TopBottomMargins As Integer = 1
    Public Property SkipActivitiesForecolor As Boolean
    Public Property MinimumRowHeight As Integer = 20


    ''' <summary>
    ''' The string is parsed on each read, so an invalid BorderColorHtml raises here rather than
    ''' when it is assigned.
    ''' </summary>
    Public ReadOnly Property BorderColor() As Color
        Get
            Return ColorTranslator.FromHtml(BorderColorHtml)
        End Get
    End Property

    Public ReadOnly Property HighlightBackColor() As Color
        Get
            Return ColorTranslator.FromHtml(HightlightBackColorHtml)
        End Get
    End Property

    Public ReadOnly Property HighlightForeColor() As Color
        Get
            Return ColorTranslator.FromHtml(HightLightForeColorHtml)
        End Get
    End Property

    ''' <summary>
    ''' Returns False on failure; opening and serializing failures show their own message box, while
    ''' a failing flush or close only clears success.
    ''' </summary>
    Public Function Save() As Boolean

        Dim success As Boolean = True

        Dim ser As New XmlSerializer(GetType(GridScheme))
        Dim writer As StreamWriter = Nothing

        Try
            Try
                ' The file is overwritten, so two schemes whose names clean to the same text share
                ' one file.
                writer = New StreamWriter(GetFileName())
            Catch exc As Exception
                MessageBox.Show(String.Format("Unable to open data file:{0}{1}{2}{3}Please verify that this path exists and is accessible to the current user or modify the location of the data folder under Options>Preferences.", vbCrLf, exc.Message, vbCrLf, vbCrLf), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try

            Try
                ser.Serialize(writer, Me)
            Catch exc As Exception
                MessageBox.Show(String.Format("Unable to save the settings.{0}{1}{2}The settings file might be open in another application.", vbCrLf, exc.Message, vbCrLf), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                success = False
            End Try

            Try
                writer.Flush()
                writer.Close()
            Catch
                success = False
            End Try

        Catch exc As Exception
        Finally
            ' Runs on every exit, including the early Return False while writer is still Nothing;
            ' any exception from Close is swallowed.
            Try
                writer.Close()
            Catch

            End Try
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Returns grid.Font unless FontDescription holds text the Font TypeConverter can parse; a
    ''' parse failure also falls back to grid.Font.
    ''' </summary>
    Public Function Font(grid As C1FlexGrid) As Font
        Dim font1 As Font = grid.Font
        ' In Visual Basic, Nothing equals String.Empty here, so an unset description also keeps
        ' the grid font.
        If Not FontDescription = String.Empty Then
            Dim typeConverter As TypeConverter = TypeDescriptor.GetConverter(GetType(Font))
            Try
                font1 = DirectCast(typeConverter.ConvertFromString(Me.FontDescription), Font)
            Catch exc As Exception

            End Try

        End If
        Return font1
    End Function

    Public Function GetFileName() As String
        Dim name As String = String.Format("{0}", Fenmelix.ACTExpo.Windows.Windows.RemoveCharactersIllegalForFileNaming(Me.Name))
        ' The file name is the cleaned Name plus SCHEME_EXTENSION, placed in the data folder of the
        ' preferences, where the schemes are listed from.
        Return String.Format("{0}{1}", IO.Path.Combine(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH), name), SCHEME_EXTENSION)
    End Function

    Public Function Clone(Optional newName As String = Nothing) As GridScheme
        ' Name and ViewType come through the constructor and every other setting is assigned below
        ' one by one, so a new property must be added here as well.
        Dim newClone As New GridScheme(Me.Name, Me.ViewType)
        ' Omitting newName leaves it Nothing, which compares equal to String.Empty, so the clone
        ' keeps the original Name.
        If newName = String.Empty Then Else newClone.Name = newName
        newClone.Colors = Me.Colors
        newClone.BorderColorHtml = Me.BorderColorHtml
        newClone.BorderDirection = Me.BorderDirection
        newClone.BorderStyle = Me.BorderStyle
        newClone.FontDescription = Me.FontDescription
        newClone.HightlightBackColorHtml = Me.HightlightBackColorHtml
        newClone.HightLightForeColorHtml = Me.HightLightForeColorHtml
        newClone.TopBottomMargins = Me.TopBottomMargins
        newClone.SkipActivitiesForecolor = Me.SkipActivitiesForecolor
        newClone.MinimumRowHeight = Me.MinimumRowHeight
        Return newClone
    End Function

End Class
