Imports Act.UI

''' <summary>
''' The add-on object of the packs and plug-ins built on this library: 003's FenmelixAddon, with the
''' pack's sub-product name, the host versions this library names, and a registration it creates
''' itself on first use.
''' </summary>
Public Class FenmelixAddon
    Inherits ACTExpo.FenmelixAddon

    ''' <summary>
    ''' The host version an add-on is built for: a major version, or a point release written with
    ''' three digits (142 is 14.2, 145 is 14.5). Act20XX and CurrentVersion stand for any version.
    ''' </summary>
    Public Shadows Enum ActVersion
        Act20XX = 0
        Ver2005 = 7
        Act2005SP3 = 7
        Version700 = 7
        VERSION_137 = 137
        Act12 = 12
        CurrentVersion = 0
        v14 = 14
        v142 = 142
        ACT143 = 143
        V14_3 = 143
        v14SP5 = 145
        v145 = 145
        ACT145 = 145
        ACT15 = 15
        v16Plus = 16
        ACT2014 = 16
        v17 = 17
        ACT17 = 17
        Versione17 = 17
        ACT19 = 19
        V2019R2 = 21
        Act2023 = 25
    End Enum

    Private ReadOnly _Version As ActVersion
    Private ReadOnly _SubProductName As String

    ''' <summary>
    ''' An add-on of a pack: the pack's name and code, and the part's own name. 003's add-on gets the
    ''' major version (its online manual is by major version).
    ''' </summary>
    Sub New(ByVal Name As String, ByVal Code As Integer, ByVal SubProductName As String, ByVal ACTVersion As ActVersion, ByVal SageProductID As String, ByVal AddonStoreURL As String)
        MyBase.New(Name, Code, CType(If(ACTVersion >= 100, CInt(ACTVersion) \ 10, CInt(ACTVersion)), ACTExpo.FenmelixAddon.ActVersion), SageProductID, AddonStoreURL)
        _Version = ACTVersion
        _SubProductName = SubProductName
    End Sub

    ''' <summary>An add-on of a pack that names no host version: one for any version.</summary>
    Sub New(ByVal Name As String, ByVal Code As Integer, ByVal SubProductName As String)
        Me.New(Name, Code, SubProductName, ActVersion.CurrentVersion, Nothing, "")
    End Sub

    Sub New(ByVal Name As String, ByVal Code As Integer, ByVal ACTVersion As ActVersion, ByVal SageProductID As String, ByVal AddonStoreURL As String)
        Me.New(Name, Code, "", ACTVersion, SageProductID, AddonStoreURL)
    End Sub

    ReadOnly Property SubProductName() As String
        Get
            Return _SubProductName
        End Get
    End Property

    Shadows ReadOnly Property VersionofAct() As ActVersion
        Get
            Return _Version
        End Get
    End Property

    ''' <summary>
    ''' True when the host is the version the add-on names or a later one; a point release counts
    ''' by its major version. 003's registration asks this of a pack add-on as well.
    ''' </summary>
    Default Overrides ReadOnly Property IsCorrectVersionOfAct(ByVal ACTAPPL As ActApplication) As Boolean
        Get
            Return ACTFunctions.GetCurrentVersionOfACT(ACTAPPL) >= MyBase.VersionofAct
        End Get
    End Property

    Shadows Property Registration() As Registration.AddonRegistration
        Get
            Return TryCast(MyBase.Registration, Registration.AddonRegistration)
        End Get
        Set(ByVal value As Registration.AddonRegistration)
            MyBase.Registration = value
        End Set
    End Property

    ''' <summary>The registration of the logged-on user, for the layout controls that have no plug-in to create it.</summary>
    Sub InitializeRegistration()
        Registration = New Registration.AddonRegistration(ActApplication.Instance, Me, New Byte(15) {}, New Byte(7) {}, False)
    End Sub

End Class
