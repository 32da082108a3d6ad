''' <summary>
''' The detail view whose preferences may name the reference label: Plugin.ScanLayout takes the
''' reference label only on the contact detail view.
''' </summary>
Public Enum TooltipView
    ReferencesOnly = modGetCurrentView.View.ContactDetailView
End Enum
