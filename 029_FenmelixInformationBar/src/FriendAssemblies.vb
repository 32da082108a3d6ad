' InfoBar and InfoBarCtrl are built once, here; the Contact InformationBar builds its bar from
' their designer-made members (lblImage, lblInfo, cmdExit, lblLayout), which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Fenmelix.Contact_InformationBar")>
