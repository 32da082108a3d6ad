' Wraps loaded assemblies, registering each wrapper in a shared list as it is constructed, and
' reads their name, title, location and version through reflection. GetAllInstalledAddonsDesc
' turns that list into a multi-line text. The text starts with the host application's product name
' and version, then this assembly's file version. After that it adds one "title - version" line
' per registered wrapper, in construction order. The list is created by the first constructor
' call, so before any wrapper exists the description holds only the two header lines.
Namespace ACTExpo
''' <summary>
''' Classe pour trouver les DLL d'add-in dans ACTExpo
''' </summary>
Public Class ExecutingAssemblyInformation

    ''' <summary>
    ''' Filled only by the constructor and never cleared here, so wrapping the same assembly twice
    ''' yields two entries and two description lines.
    ''' </summary>
    Friend Shared FenmelixAssemblies As List(Of ExecutingAssemblyInformation)
    Private _assembly As System.Reflection.Assembly
    Public Sub New(ByVal Assembly As System.Reflection.Assembly)
        ' initialise la classe en remplissant l'assembly utilisé par le module
        _assembly = Assembly
        If FenmelixAssemblies Is Nothing Then FenmelixAssemblies = New List(Of ExecutingAssemblyInformation)
        FenmelixAssemblies.Add(Me)
    End Sub
    ''' <summary>
    ''' Gives the assembly's full display name, or Nothing when no assembly was supplied.
    ''' </summary>
    Public ReadOnly Property ToString() As String
        ' retourne le nom complet de l'assembly
        Get
            If _assembly IsNot Nothing Then
                Return _assembly.ToString
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property Version() As String
        ' retourne la version définie pour l'assembly
        Get
            Dim v As Reflection.AssemblyVersionAttribute = Nothing
            Try
                v = New Reflection.AssemblyVersionAttribute(_assembly.GetName().Version.ToString())
            Catch ex As Exception
            End Try
            If v IsNot Nothing Then
                Return v.Version
            Else
                Dim f As Reflection.AssemblyFileVersionAttribute = CType(Attribute.GetCustomAttribute(_assembly, GetType(System.Reflection.AssemblyFileVersionAttribute)), Reflection.AssemblyFileVersionAttribute)
                If f IsNot Nothing Then
                    Return f.Version
                Else
                    ' The version the assembly's name carries (its AssemblyVersion).
                    Return _assembly.GetName().Version.ToString()
                End If
            End If

        End Get
    End Property
    Public ReadOnly Property Title() As String
        Get
            Dim t As Reflection.AssemblyTitleAttribute = Nothing
            Try
                ' GetCustomAttribute returns Nothing when the attribute is absent. Exceptions are
                ' swallowed too, so in both cases Title yields Nothing.
                t = CType(Attribute.GetCustomAttribute(_assembly, GetType(System.Reflection.AssemblyTitleAttribute)), Reflection.AssemblyTitleAttribute)
            Catch ex As Exception

            End Try

            If t IsNot Nothing Then
                Return t.Title
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property Location() As String
        ' retourne le chemin complet de l'emplacement de l'Assembly
        Get
            If _assembly IsNot Nothing Then
                Return _assembly.Location
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public Shared Function GetAllInstalledAddonsDesc() As String
        ' lit la version de l'application et décrit tous les modules installés
        Dim CurrentAss As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Version As Reflection.AssemblyFileVersionAttribute = CType(Attribute.GetCustomAttribute(CurrentAss, _
            GetType(System.Reflection.AssemblyFileVersionAttribute)), Reflection.AssemblyFileVersionAttribute)
        Dim Description As String = System.Windows.Forms.Application.ProductName & " - " & _
                                    System.Windows.Forms.Application.ProductVersion & vbNewLine
        ' Uses the file-version attribute of the executing assembly, not the version carried by
        ' its name.
        Description &= "ACTExpo - " & Version.Version & vbNewLine
        If FenmelixAssemblies IsNot Nothing Then
            For Each s As ExecutingAssemblyInformation In FenmelixAssemblies
                Description &= s.Title & " - " & s.Version & vbNewLine
            Next

        End If
        Return Description
    End Function

End Class
End Namespace
