' Adds contact field slots to the inherited picture tile: twenty properties, Field0 to Field19,
' each a ContactFieldDescriptor backed by one element of a private array. The properties store and
' return descriptors and do no other work, so the assignments made on the layout are the whole
' state this class adds. Module1's cMaxFields holds the same count of twenty as the array and the
' property list.
Imports System.ComponentModel
Imports Act.Framework.Contacts

''' <summary>
''' The PictureViewer pack's picture tile (038's) with the contact picture fields it shows: up to 20,
''' Field0 to Field19, set on the layout.
''' </summary>
Public Class ImgCtrl
    Inherits Fenmelix.PictureViewer.ImgCtrl

    ''' <summary>
    ''' Upper bound 19 gives twenty slots, indexes 0 to 19; each FieldN property reads and writes
    ''' slot N and no other, and a slot never set stays Nothing.
    ''' </summary>
    Private m_Fields(19) As ContactFieldDescriptor

    ''' <summary>
    ''' Category("Data") groups these properties under Data in a property grid; the getter returns
    ''' the slot as it is, Nothing when the layout left it unset.
    ''' </summary>
    <Category("Data")> Public Property Field0() As ContactFieldDescriptor
        Get
            Return m_Fields(0)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            ' The setter stores the descriptor with no check, so assigning Nothing clears the slot
            ' and the same descriptor may sit in several slots.
            m_Fields(0) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field1() As ContactFieldDescriptor
        Get
            Return m_Fields(1)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(1) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field2() As ContactFieldDescriptor
        Get
            Return m_Fields(2)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(2) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field3() As ContactFieldDescriptor
        Get
            Return m_Fields(3)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(3) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field4() As ContactFieldDescriptor
        Get
            Return m_Fields(4)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(4) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field5() As ContactFieldDescriptor
        Get
            Return m_Fields(5)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(5) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field6() As ContactFieldDescriptor
        Get
            Return m_Fields(6)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(6) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field7() As ContactFieldDescriptor
        Get
            Return m_Fields(7)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(7) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field8() As ContactFieldDescriptor
        Get
            Return m_Fields(8)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(8) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field9() As ContactFieldDescriptor
        Get
            Return m_Fields(9)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(9) = Value
        End Set
    End Property
    ''' <summary>
    ''' From Field10 on the names have two digits, but the index is still the number in the name:
    ''' Field10 uses m_Fields(10).
    ''' </summary>
    <Category("Data")> Public Property Field10() As ContactFieldDescriptor
        Get
            Return m_Fields(10)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(10) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field11() As ContactFieldDescriptor
        Get
            Return m_Fields(11)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(11) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field12() As ContactFieldDescriptor
        Get
            Return m_Fields(12)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(12) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field13() As ContactFieldDescriptor
        Get
            Return m_Fields(13)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(13) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field14() As ContactFieldDescriptor
        Get
            Return m_Fields(14)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(14) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field15() As ContactFieldDescriptor
        Get
            Return m_Fields(15)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(15) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field16() As ContactFieldDescriptor
        Get
            Return m_Fields(16)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(16) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field17() As ContactFieldDescriptor
        Get
            Return m_Fields(17)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(17) = Value
        End Set
    End Property
    <Category("Data")> Public Property Field18() As ContactFieldDescriptor
        Get
            Return m_Fields(18)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(18) = Value
        End Set
    End Property
    ''' <summary>
    ''' Field19 uses the last slot; a Field20 property would index past the bound of 19 and throw
    ''' IndexOutOfRangeException unless the array grows too.
    ''' </summary>
    <Category("Data")> Public Property Field19() As ContactFieldDescriptor
        Get
            Return m_Fields(19)
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            m_Fields(19) = Value
        End Set
    End Property
End Class
