' NotifierControl is built once, here; the Group and Company Notifiers inherit it and use its
' designer-made members (PictureBox1, Timer1), which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Fenmelix.GroupNotifier")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Fenmelix.Company_Notifier")>
