' Setup of the Office stand-in (../Office.vb): writes the registry keys that the Excel, Word and
' Outlook installers write and that the program reads to show its Send to Excel, Word and Outlook
' buttons (modMain.vb IsExcelInstalled, IsWordInstalled, IsOutlookInstalled). Under Mono these
' keys live in Mono's own registry store (/etc/mono/registry for these hives).

Module OfficeSetup

    Sub Main()
        Registry.SetValue("HKEY_CLASSES_ROOT\Excel.Sheet\CurVer", "", "Excel.Sheet.12")
        Registry.SetValue("HKEY_CLASSES_ROOT\Word.Document\CurVer", "", "Word.Document.12")
        Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Clients\Mail", "", "Microsoft Outlook")
    End Sub

End Module
