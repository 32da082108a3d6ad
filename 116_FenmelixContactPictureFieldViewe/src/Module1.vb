''' <summary>
''' The number of picture fields the viewer can show (Field0 to Field19 of ImgCtrl), and how many of
''' them the current layout sets.
''' </summary>
Module Module1
    Public cMaxFields As Integer = 20
    Public ImgFieldCount As Integer
End Module
