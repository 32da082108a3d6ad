' Describes one add-on for the ACT host: its name, product code, the host versions it supports,
' trial length, store links, and where it keeps files and registry settings. Each constructor
' records the calling assembly for Version, then stores whatever identifiers that overload takes.
' The trial defaults to 21 days. IsCorrectVersionOfAct compares the running host's version, found
' by ACTFunctions, with the required ActVersion, which names either one host version or a range.
' Per-add-on settings sit under RegistryKey, while the subscription account number and email sit
' under a key with no add-on name and are read and written for the current user.
Option Explicit On
Option Strict On

Imports Act.UI
Imports Act.Framework
Imports Act.Framework.Logging
Imports Fenmelix.ACTExpo
Imports Fenmelix.Extensions
Imports Act.Shared.Licensing
Imports Act.Framework.v24

Namespace ACTExpo
Public Class FenmelixAddon

    ''' <summary>
    ''' IsCorrectVersionOfAct compares these values with ACTFunctions.GetCurrentVersionOfACT. One-
    ''' and two-digit values name one host version; three-digit values name a range an add-on
    ''' supports. Several names share a value and so compare equal: Act12, Act2010_2014 and ACT2010
    ''' are all 12.
    ''' </summary>
    Enum ActVersion
        ACT2005 = 7
        ACT2006 = 8
        ACT2008 = 10
        ACT2009 = 11
        ACT2010 = 12
        ACT2011 = 13
        ACT2011or12 = 135
        ACT2011or12or13 = 137
        ACT2011or12or13or14 = 138
        ACT2011or12or13or14or15 = 139
        ACT2011_to_v18 = 140
        ACT2011_to_v19 = 141
        ACT2011_to_v20 = 142
        ACT2011_to_v21 = 143
        ACT2011_to_v22 = 144
        ACT2012 = 14
        ACT2013 = 15
        ACT2013_to_v20 = 151
        ACT2013_to_v21 = 152
        ACT2013_to_v22 = 153
        ACT2014 = 16
        ACT2015 = 17
        ACTv18 = 18
        ACTv19 = 19
        ACTv20 = 20
        ACTv21 = 21
        ACTv22 = 22
        ACTv25 = 25
        ACTv19_v20 = 191
        ACTv19_v21 = 192
        ACTv19_v22 = 194
        ACTv24_v25 = 195
        Act12 = ACT2010
        ' The names other parts give these versions: ACT 2007 (v9), v14.3, v15.3 and v19.5 (the 3-digit codes, 195 also as v195), 2013.
        Act2007 = 9
        ACT143 = ACT2011_to_v21
        ACT17 = ACT2015
        v17 = ACT2015
        Version17 = ACT2015
        Version15_3 = ACT2013_to_v22
        Act19_5 = ACTv24_v25
        v195 = ACTv24_v25
        V2013 = ACT2013
        ' The Calendar To Excel add-on's names: ACT 2005, and the multi-user edition's mark, which adds no version.
        ActVersion2005 = ACT2005
        ''' <summary>
        ''' Zero is also the value of an unset field, so an add-on built with only a name carries
        ''' MultiUser as its version.
        ''' </summary>
        MultiUser = 0
        ' An add-on for every version of the host.
        AllActVersions = 1
        ' The Automatic Web Forms II add-on's names: ACT 2016 (v18), and its first generation's versions 2010 to 2014.
        Act2016 = ACTv18
        Act2010_2014 = ACT2010
    End Enum

    Private _name As String
    Private _assemblyInfo As ExecutingAssemblyInformation
    ''' <summary>
    ''' Sent as the Code parameter of the online-help address.
    ''' </summary>
    Private _Code As Integer
    Private _TrialDays As Integer
    Private _IsCurrentlyRegistered As Boolean
    Private _ExpReg As Registration.AddonRegistration
    ''' <summary>
    ''' Drives IsCorrectVersionOfAct, IsLicenseBySubscription and the Ver part of the help address.
    ''' </summary>
    Private _ACTVersion As ActVersion
    Private _SageProductID As String
    ''' <summary>
    ''' Created on first use by the ApplicationSettings and AccountSettings properties and kept for
    ''' the object's life.
    ''' </summary>
    Private _appSettings As ApplicationSettings
    Private _accountSettings As ApplicationSettings
    Private _AddonStoreURL As String
    Private _alias As String

    ''' <summary>
    ''' An add-on known by its name alone: code 0, no version of the host asked for, 21 days of trial.
    ''' </summary>
    Sub New(ByVal Name As String)
        _name = Name
        ' GetCallingAssembly gives the assembly of the code that calls New, so Version reports the
        ' caller's assembly rather than this class's own. If the call throws, the error is dropped
        ' and Nothing goes to ExecutingAssemblyInformation.
        Dim c As Reflection.Assembly = Nothing
        Try
            c = Reflection.Assembly.GetCallingAssembly
        Catch ex As Exception
        End Try
        _assemblyInfo = New ExecutingAssemblyInformation(c)
        _TrialDays = 21
    End Sub

    ''' <summary>
    ''' Leaves AddonStoreURL Nothing, so ShowOrderPage never takes its store-URL branch for this
    ''' add-on.
    ''' </summary>
    <Obsolete("Use the one specifying the AddonStoreURL instead")>
    Sub New(ByVal Name As String, ByVal Code As Integer, ByVal ACTVersion As ActVersion, ByVal SageProductID As String)
        _name = Name
        Dim c As Reflection.Assembly = Nothing
        Try
            c = Reflection.Assembly.GetCallingAssembly
        Catch ex As Exception
        End Try
        _assemblyInfo = New ExecutingAssemblyInformation(c)

        _ACTVersion = ACTVersion
        _Code = Code
        _SageProductID = SageProductID
        _TrialDays = 21
    End Sub

    Sub New(ByVal Name As String, ByVal Code As Integer, ByVal ACTVersion As ActVersion, ByVal SageProductID As String, ByVal AddonStoreURL As String)
        _name = Name
        Dim c As Reflection.Assembly = Nothing
        Try
            c = Reflection.Assembly.GetCallingAssembly
        Catch ex As Exception
        End Try
        _assemblyInfo = New ExecutingAssemblyInformation(c)

        _ACTVersion = ACTVersion
        _Code = Code
        _SageProductID = SageProductID
        _AddonStoreURL = AddonStoreURL
        _TrialDays = 21
    End Sub

    ''' <summary>
    ''' The same with the host version given as its number (151 for ACT2013_to_v20).
    ''' </summary>
    Sub New(ByVal Name As String, ByVal Code As Integer, ByVal ACTVersion As Integer, ByVal SageProductID As String, ByVal AddonStoreURL As String)
        _name = Name
        Dim c As Reflection.Assembly = Nothing
        Try
            c = Reflection.Assembly.GetCallingAssembly
        Catch ex As Exception
        End Try
        _assemblyInfo = New ExecutingAssemblyInformation(c)

        ' CType accepts any Integer, even one with no name in ActVersion. Such a value passes on
        ' ACT2013 and ACT2014 hosts, and otherwise only on a host reporting the same number.
        _ACTVersion = CType(ACTVersion, ActVersion)
        _Code = Code
        _SageProductID = SageProductID
        _AddonStoreURL = AddonStoreURL
        _TrialDays = 21
    End Sub

    Sub New(ByVal Name As String, ByVal Code As Integer, ByVal ACTVersion As ActVersion, ByVal Copyright As String, ByVal TrialDays As Integer, ByVal PurchaseURL As String)
        _name = Name
        Dim c As Reflection.Assembly = Nothing
        Try
            c = Reflection.Assembly.GetCallingAssembly
        Catch ex As Exception
        End Try
        _assemblyInfo = New ExecutingAssemblyInformation(c)

        _ACTVersion = ACTVersion
        _Code = Code
        _Copyright = Copyright
        _TrialDays = TrialDays
        _PurchaseURL = PurchaseURL
    End Sub

    ''' <summary>
    ''' Like the other obsolete overload, this leaves AddonStoreURL Nothing, but it takes the trial
    ''' length instead of the default 21.
    ''' </summary>
    <Obsolete("Use the one specifying the AddonStoreURL instead")>
    Sub New(ByVal Name As String, ByVal Code As Integer, ByVal ACTVersion As ActVersion, ByVal SageProductID As String, ByVal TrialDays As Integer)
        _name = Name
        Dim c As Reflection.Assembly = Nothing
        Try
            c = Reflection.Assembly.GetCallingAssembly
        Catch ex As Exception
        End Try
        _assemblyInfo = New ExecutingAssemblyInformation(c)

        _ACTVersion = ACTVersion
        _Code = Code
        _SageProductID = SageProductID
        _TrialDays = TrialDays
    End Sub

    Sub New(ByVal Name As String, ByVal Code As Integer, ByVal ACTVersion As ActVersion, ByVal SageProductID As String, ByVal AddonStoreURL As String, ByVal TrialDays As Integer)
        _name = Name
        Dim c As Reflection.Assembly = Nothing
        Try
            c = Reflection.Assembly.GetCallingAssembly
        Catch ex As Exception
        End Try
        _assemblyInfo = New ExecutingAssemblyInformation(c)

        _ACTVersion = ACTVersion
        _Code = Code
        _SageProductID = SageProductID
        _AddonStoreURL = AddonStoreURL
        _TrialDays = TrialDays
    End Sub


    ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Property AliasName() As String
        Get
            Return _alias
        End Get
        Set(ByVal value As String)
            _alias = value
        End Set
    End Property

    ''' <summary>
    ''' Comes from the calling assembly captured in the constructor.
    ''' </summary>
    ReadOnly Property Version() As String
        Get
            Return _assemblyInfo.Version
        End Get
    End Property

    ReadOnly Property AssemblyInfo() As ExecutingAssemblyInformation
        Get
            Return _assemblyInfo
        End Get
    End Property

    ReadOnly Property Code() As Integer
        Get
            Return _Code
        End Get
    End Property

    ReadOnly Property TrialDays() As Integer
        Get
            Return _TrialDays
        End Get
    End Property

    ''' <summary>
    ''' Appends Plugins, the vendor folder and the add-on name to My.Application.Info.DirectoryPath,
    ''' with no trailing separator.
    ''' </summary>
    ReadOnly Property Path() As String
        Get
            Return My.Application.Info.DirectoryPath & "\Plugins\" & "Fenmelix" & "\" & _name
        End Get
    End Property

    ''' <summary>
    ''' A relative key with no hive. ApplicationSettings receives it with \Application appended, so
    ''' each add-on name gets its own settings.
    ''' </summary>
    ReadOnly Property RegistryKey() As String
        Get
            Return "Software" & "\" & "Fenmelix" & "\" & _name
        End Get
    End Property

    ''' <summary>
    ''' Carries no add-on name, so the account settings built on it are the same for every add-on
    ''' that uses this class.
    ''' </summary>
    ReadOnly Property SubscriptionRegistryKey() As String
        Get
            Return "Software" & "\" & "Fenmelix" & "\"
        End Get
    End Property

    ReadOnly Property SageSolutionID() As String
        Get
            Return _SageProductID
        End Get
    End Property

    ReadOnly Property AddonStoreURL() As String
        Get
            Return _AddonStoreURL
        End Get
    End Property
    Private _PurchaseURL As String
    ReadOnly Property Copyright() As String
        Get
            Return _Copyright
        End Get
    End Property

    ReadOnly Property PurchaseURL() As String
        Get
            Return _PurchaseURL
        End Get
    End Property

    ''' <summary>
    ''' Only stored here; this class neither creates nor checks the registration.
    ''' </summary>
    Property Registration() As Registration.AddonRegistration
        Get
            Return _ExpReg
        End Get
        Set(ByVal value As Registration.AddonRegistration)
            _ExpReg = value
        End Set
    End Property

    ''' <summary>
    ''' Per-add-on folder in the all-users application data area. ShowOrderPage looks here for its
    ''' marker files.
    ''' </summary>
    ReadOnly Property DataFolder() As String
        Get
            Return Windows.Windows.AllUsersApplicationDataFolder & "\" & "Fenmelix" & "\" & _name
        End Get
    End Property

    ReadOnly Property VersionofAct() As ActVersion
        Get
            Return _ACTVersion
        End Get
    End Property

    ''' <summary>
    ''' This is the default property, so callers may write addon(app). The branch is chosen by the
    ''' running host's version, and each branch lists the required values it accepts. Example: on an
    ''' ACTv21 host, a requirement of ACT2013_to_v22 returns True, while ACT2011_to_v20 returns
    ''' False. Being Overridable, a subclass can replace the whole rule.
    ''' </summary>
    Default Overridable ReadOnly Property IsCorrectVersionOfAct(ByVal ACTAPPL As ActApplication) As Boolean
        Get
            Dim v As ActVersion = ACTFunctions.GetCurrentVersionOfACT(ACTAPPL)
            ' Checked after the host lookup, so GetCurrentVersionOfACT runs even for add-ons that
            ' accept every version.
            If _ACTVersion = ActVersion.AllActVersions Then Return True

            Select Case v
                Case ActVersion.ACT2011, ActVersion.ACT2012
                    If _ACTVersion = ActVersion.ACT2011 Or _
                    _ACTVersion = ActVersion.ACT2011or12 Or _
                        _ACTVersion = ActVersion.ACT2012 Or _
                        _ACTVersion = ActVersion.ACT2011or12or13 Or _
                    _ACTVersion = ActVersion.ACT2011or12or13or14 Or _
                    _ACTVersion = ActVersion.ACT2011or12or13or14or15 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v18 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v19 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v20 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v21 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v22 Then
                        Return True
                    Else
                        Return False
                    End If

                ' Accepts any requirement, even one naming only later hosts such as ACTv25, and
                ' the ACT2014 branch below does the same.
                Case ActVersion.ACT2013
                    Return True

                Case ActVersion.ACT2014
                    Return True

                Case ActVersion.ACT2015
                    If _ACTVersion = ActVersion.ACT2011or12or13or14or15 Or _
                        _ACTVersion = ActVersion.ACT2015 Or _
                        _ACTVersion = ActVersion.ACT2011_to_v18 Or _
                        _ACTVersion = ActVersion.ACT2013_to_v20 Or _
                        _ACTVersion = ActVersion.ACT2011_to_v19 Or _
                        _ACTVersion = ActVersion.ACT2011_to_v20 Or _
                        _ACTVersion = ActVersion.ACT2011_to_v21 Or _
                        _ACTVersion = ActVersion.ACT2013_to_v21 Or _
                        _ACTVersion = ActVersion.ACT2011_to_v22 Or _
                        _ACTVersion = ActVersion.ACT2013_to_v22 Then
                        Return True
                    Else
                        Return False
                    End If

                ' ACT2011or12or13or14or15 is absent here, unlike in the ACT2015 branch, so an
                ' add-on with that requirement fails on an ACTv18 host.
                Case ActVersion.ACTv18
                    If _ACTVersion = ActVersion.ACTv18 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v18 Or _
                    _ACTVersion = ActVersion.ACT2013_to_v20 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v19 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v20 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v21 Or _
                    _ACTVersion = ActVersion.ACT2013_to_v21 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v22 Or _
                    _ACTVersion = ActVersion.ACT2013_to_v22 Then
                        Return True
                    Else
                        Return False
                    End If

                Case ActVersion.ACTv19
                    If _ACTVersion = ActVersion.ACTv19 Or _
                        _ACTVersion = ActVersion.ACT2013_to_v20 Or _
                     _ACTVersion = ActVersion.ACT2011_to_v19 Or _
                     _ACTVersion = ActVersion.ACT2011_to_v20 Or _
                     _ACTVersion = ActVersion.ACTv19_v20 Or _
                     _ACTVersion = ActVersion.ACT2011_to_v21 Or _
                     _ACTVersion = ActVersion.ACT2013_to_v21 Or _
                     _ACTVersion = ActVersion.ACTv19_v21 Or _
                     _ACTVersion = ActVersion.ACT2011_to_v22 Or _
                     _ACTVersion = ActVersion.ACT2013_to_v22 Or _
                     _ACTVersion = ActVersion.ACTv19_v22 Then
                        Return True
                    Else
                        Return False
                    End If

                Case ActVersion.ACTv20
                    If _ACTVersion = ActVersion.ACTv20 Or _
                                            _ACTVersion = ActVersion.ACT2013_to_v20 Or _
                     _ACTVersion = ActVersion.ACT2011_to_v20 Or _
                     _ACTVersion = ActVersion.ACTv19_v20 Or _
                     _ACTVersion = ActVersion.ACT2011_to_v21 Or _
                     _ACTVersion = ActVersion.ACT2013_to_v21 Or _
                     _ACTVersion = ActVersion.ACTv19_v21 Or _
                     _ACTVersion = ActVersion.ACT2011_to_v22 Or _
                     _ACTVersion = ActVersion.ACT2013_to_v22 Or _
                     _ACTVersion = ActVersion.ACTv19_v22 Then
                        Return True
                    Else
                        Return False
                    End If

                Case ActVersion.ACTv21
                    If _ACTVersion = ActVersion.ACTv21 Or _
                      _ACTVersion = ActVersion.ACT2013_to_v21 Or _
                     _ACTVersion = ActVersion.ACT2011_to_v21 Or _
                     _ACTVersion = ActVersion.ACTv19_v21 Or _
                     _ACTVersion = ActVersion.ACT2011_to_v22 Or _
                     _ACTVersion = ActVersion.ACT2013_to_v22 Or _
                     _ACTVersion = ActVersion.ACTv19_v22 Then
                        Return True
                    Else
                        Return False
                    End If

                ' Besides the ranges ending at v22, ACTv24_v25 is accepted here, so an ACTv24_v25
                ' add-on passes on both ACTv22 and ACTv25 hosts.
                Case ActVersion.ACTv22
                    If _ACTVersion = ActVersion.ACTv22 Or _
                    _ACTVersion = ActVersion.ACTv19_v22 Or _
                    _ACTVersion = ActVersion.ACT2013_to_v22 Or _
                    _ACTVersion = ActVersion.ACT2011_to_v22 Or _
                    _ACTVersion = ActVersion.ACTv24_v25 Then
                        Return True
                    Else
                        Return False
                    End If

                Case ActVersion.ACTv25
                    If _ACTVersion = ActVersion.ACTv25 Or _
                        _ACTVersion = ActVersion.ACTv24_v25 Then
                        Return True
                    Else
                        Return False
                    End If

                ' Hosts without a branch of their own, such as ACT2010 or ACT2005, pass only on an
                ' exact number match. Aliases count: host ACT2010 (12) matches a requirement of
                ' Act12 or Act2010_2014.
                Case Else
                    If v = _ACTVersion Then
                        Return True
                    Else
                        Return False
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Opens the help page for this add-on's code through the system's handler for the address. Any
    ''' failure is ignored, so the user sees nothing if it cannot open.
    ''' </summary>
    Sub OpenOnlineManual()
        Try
            ' CStr on the enum gives its number, not its name. Three-digit range codes are cut to
            ' their first two digits: 151 becomes 15 and 195 becomes 19. One- and two-digit values
            ' pass unchanged.
            Dim s As String = CStr(_ACTVersion)
            If s.Length = 3 Then
                s = Left(s, 2)
            End If
            System.Diagnostics.Process.Start("http://www.addonvendor.example/actaddons/onlinehelp.aspx?Code=" & CStr(_Code) & "&Ver=" & s)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Picks one page, in this order: the host's online store, when actsolutions.txt exists in
    ''' DataFolder and a product ID is set; otherwise AddonStoreURL, when actaddons.txt exists and
    ''' that URL is set; otherwise the general order page. In VB a Nothing string equals
    ''' String.Empty, so an unset ID or URL just skips its branch. Exceptions, including a missing
    ''' DataFolder path, are swallowed.
    ''' </summary>
    Sub ShowOrderPage()
        Try
            Dim f As New IO.FileInfo(Me.DataFolder & "\actsolutions.txt")
            If f.Exists AndAlso _SageProductID <> String.Empty Then
                System.Diagnostics.Process.Start("http://estore.act.com/ProductInfo.aspx?productid=" & _SageProductID)
            Else
                Dim f2 As New IO.FileInfo(Me.DataFolder & "\actaddons.txt")
                If f2.Exists AndAlso _AddonStoreURL <> String.Empty Then
                    System.Diagnostics.Process.Start(_AddonStoreURL)
                Else
                    System.Diagnostics.Process.Start("http://www.addonvendor.example/order.aspx")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Created on first read and reused afterwards, so every caller shares one object per add-on
    ''' instance.
    ''' </summary>
    ReadOnly Property ApplicationSettings() As ApplicationSettings
        Get
            If _appSettings Is Nothing Then
                _appSettings = New ApplicationSettings(RegistryKey & "\Application")
            End If
            Return _appSettings
        End Get
    End Property

    ''' <summary>
    ''' Private, and built on SubscriptionRegistryKey with no add-on name. It holds only the account
    ''' number and email used below.
    ''' </summary>
    Private ReadOnly Property AccountSettings() As ApplicationSettings
        Get
            If _accountSettings Is Nothing Then
                _accountSettings = New ApplicationSettings(SubscriptionRegistryKey & "\Account")
            End If
            Return _accountSettings
        End Get
    End Property

    ''' <summary>
    ''' Compares enum numbers, so ACTv22, ACTv25 and every three-digit range code count as
    ''' subscription licensing, even ranges ending before v22 such as ACT2013_to_v20 (151). ACT2015
    ''' (17) and lower do not, nor does an add-on built with only a name (0).
    ''' </summary>
    Public ReadOnly Property IsLicenseBySubscription As Boolean
        Get
            Return _ACTVersion >= ActVersion.ACTv22
        End Get
    End Property
    ''' <summary>
    ''' The getter builds a new SubscriptionAccount from the two stored values on each read, so
    ''' changing the returned object stores nothing; assign it back to save. The setter reads both
    ''' members of value, so passing Nothing throws.
    ''' </summary>
    Property LocallyStoredAccountInfo() As ExpoSubscription.SubscriptionAccount
        Get
            Dim i As New ExpoSubscription.SubscriptionAccount
            i.AccountNumber = Me.LocallyStoredAccountNumber
            i.Email = Me.LocallyStoredAccountEmail
            Return i
        End Get
        Set(ByVal value As ExpoSubscription.SubscriptionAccount)
            Me.LocallyStoredAccountNumber = value.AccountNumber
            Me.LocallyStoredAccountEmail = value.Email
        End Set
    End Property

    ''' <summary>
    ''' Setting descriptors for the two account values. The private properties below use them with
    ''' the current-user location.
    ''' </summary>
    Friend ACCOUNT_NUMBER As New ApplicationSettings.StringSetting("AccountNumber", "")
    Friend ACCOUNT_EMAIL As New ApplicationSettings.StringSetting("AccountEmail", "")
    ''' <summary>
    ''' Reads and writes through AccountSettings, so the value is the same for every add-on under
    ''' that key.
    ''' </summary>
    Private Property LocallyStoredAccountNumber() As String
        Get
            Return Me.AccountSettings.GetSetting(ACCOUNT_NUMBER, ApplicationSettings.Location.CurrentUser)
        End Get
        Set(ByVal value As String)
            Me.AccountSettings.SetSetting(ACCOUNT_NUMBER, value, ApplicationSettings.Location.CurrentUser)
        End Set
    End Property

    Private Property LocallyStoredAccountEmail() As String
        Get
            Return Me.AccountSettings.GetSetting(ACCOUNT_EMAIL, ApplicationSettings.Location.CurrentUser)
        End Get
        Set(ByVal value As String)
            Me.AccountSettings.SetSetting(ACCOUNT_EMAIL, value, ApplicationSettings.Location.CurrentUser)
        End Set
    End Property

    Private _Copyright As String
    ''' <summary>
    ''' Only held here; nothing in this class sets or reads it.
    ''' </summary>
    Property Subscription As AddonSubscriptionExt

End Class
End Namespace
