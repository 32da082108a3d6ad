' Stand-in for DevComponents.DotNetBar.eDotNetBarStyle: the look of a bar item.
Namespace DevComponents.DotNetBar
    Public Enum eDotNetBarStyle
        OfficeXP
        Office2003
        VS2005
        Office2007
        StyleManagerControlled
    End Enum
End Namespace
