Partial Public Class Plugin

    ''' <summary>
    ''' Readies the current detail view (CurrentView, 0 to 2) for a scan: takes this database's
    ''' preferences (new ones when it has none), gives the view's record type its default data file
    ''' beside the preferences the first time after logon, and loads that type's tooltips.
    ''' </summary>
    Private Sub InitView()
        If CurrentDBPrefs Is Nothing OrElse CurrentDBPrefs.DBName <> sDBName Then
            CurrentDBPrefs = Preferences.GetCurrentDBSpecificPrefs(sDBName)
            If CurrentDBPrefs Is Nothing Then CurrentDBPrefs = New DBSpecificPrefs(sDBName)
        End If
        If Not bInitialized(CurrentView) Then
            If String.IsNullOrEmpty(CurrentDBPrefs(CurrentView)) Then
                CurrentDBPrefs(CurrentView) = cAppPath & "\" & sDBName & "_" & modGetCurrentView.GetViewPrefix() & ".xml"
            End If
            IO.Directory.CreateDirectory(cAppPath)
            bInitialized(CurrentView) = True
        End If
        FieldTooltipMgr = FieldTooltipManager.Load(CurrentDBPrefs(CurrentView))
    End Sub

End Class
