Imports Microsoft.Win32

''' <summary>The add-in workbook (Addin_ExcelQuoteInvoiceMaker.XLA in the add-on's data folder) that Excel
''' loads to talk back to the add-on.</summary>
Friend Class MicrosoftExcelAddin

    ''' <summary>Asks Excel to load the add-in at its start: the add-in's LoadBehavior (3: loaded at
    ''' start-up) and path under Excel's add-ins of the current user.</summary>
    Friend Shared Sub SetAddinLoadBehavior()
        Using key = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\Excel\Addins\" & ADDIN_XLA)
            key.SetValue("LoadBehavior", 3, RegistryValueKind.DWord)
            key.SetValue("Path", IO.Path.Combine(ThisAddon.DataFolder, ADDIN_XLA))
        End Using
    End Sub

End Class
