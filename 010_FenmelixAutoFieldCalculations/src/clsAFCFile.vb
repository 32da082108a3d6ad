' Wraps a calculation or series file and derives from its name and extension what the add-in
' needs: the table prefix the name starts with, whether the file is a calculation or a series, and
' the name shown to users. Both prefix members scan Plugin.Prefixes in array order and take the
' first entry the name begins with.
Imports Fenmelix.Shared.Base
Imports Fenmelix.AutoFieldCalculations.Common

''' <summary>
''' A file wrapper that knows the calculation and series extensions and the table prefixes in
''' file names; the newer code names it AFCFile.
''' </summary>
Friend Class clsAFCFile
    Inherits Common.FileInfoExt
    Public Sub New(ByVal File As String)
        MyBase.New(File)
    End Sub

    ''' <summary>The name without extension, under the name the newer code reads (AFCFile).</summary>
    Public ReadOnly Property CoreFileName() As String
        Get
            Return NameWithoutExtension
        End Get
    End Property

    Public ReadOnly Property GetPrefix() As String
        Get
            Dim i As Integer
            Dim sName As String = Me.NameWithExtension
            If sName <> String.Empty Then
                For i = 0 To Plugin.Prefixes.GetUpperBound(0)
                    ' IndexOf returning 0 means the name starts with this prefix; if one prefix
                    ' begins another, the earlier array entry wins. No match, or an empty name,
                    ' gives String.Empty.
                    If sName.IndexOf(Plugin.Prefixes(i)) = 0 Then
                        Return Plugin.Prefixes(i)
                    End If
                Next
            End If
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property Type() As Plugin.TypeOfFile
        Get
            ' The extension is lowercased before the comparison, so the constants must be
            ' lowercase to match.
            If Me.File.Extension.ToLower = Plugin.cExtensionCalc Then
                Return Plugin.TypeOfFile.Calc
            ElseIf Me.File.Extension.ToLower = Plugin.cExtensionSeries Then
                Return Plugin.TypeOfFile.Series
            Else
                Return Plugin.TypeOfFile.Neither
            End If
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            ' A series is shown in square brackets to set it apart from a calculation; a file of
            ' neither type returns Nothing.
            Select Case Type
                Case Plugin.TypeOfFile.Calc
                    Return BareCalcOrSeriesName
                Case Plugin.TypeOfFile.Series
                    Return "[" & BareCalcOrSeriesName & "]"
            End Select
        End Get
    End Property

    Public ReadOnly Property BareCalcOrSeriesName() As String
        Get
            Dim i As Integer
            Dim sName As String = Me.NameWithoutExtension
            If sName <> String.Empty Then
                For i = 0 To Plugin.Prefixes.GetUpperBound(0)
                    If sName.IndexOf(Plugin.Prefixes(i)) = 0 Then
                        ' Only the first matching prefix is removed; a name with no known prefix
                        ' is returned whole.
                        Return sName.Substring(Plugin.Prefixes(i).Length)
                    End If
                Next
            End If
            Return sName
        End Get
    End Property

End Class
