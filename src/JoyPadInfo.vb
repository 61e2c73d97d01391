''' <summary>
''' Snapshot of one poll of the pad: direction flags, eight trigger buttons and Start, each 1 for
''' pressed and 0 for released. Stick builds a fresh instance on every call, so the object holds no
''' history and cannot tell a new press from a held button.
''' </summary>
Public Class JoyPadInfo
    Private fUp As Integer
    Private fDown As Integer
    Private fRight As Integer
    Private fLeft As Integer
    ''' <summary>
    ''' Indexes 0 to 7; GetTrig and SetTrig with any other index throw IndexOutOfRangeException.
    ''' </summary>
    Private fTrigger(7) As Integer
    Private fStart As Integer
    Sub New()
        fUp = 0
        fDown = 0
        fRight = 0
        fLeft = 0
        Dim i As Integer
        For i = 0 To 7
            fTrigger(i) = 0
        Next
        fStart = 0
    End Sub
    Function GetTrig(ByVal pBtn As Integer) As Integer
        Return (fTrigger(pBtn))
    End Function
    Sub SetTrig(ByVal pBtn As Integer, Optional pVal As Integer = 0)
        fTrigger(pBtn) = pVal
    End Sub
    Property Up As Integer
        Get
            Return fUp
        End Get
        Set(ByVal Value As Integer)
            fUp = Value
        End Set
    End Property
    Property Down As Integer
        Get
            Return fDown
        End Get
        Set(ByVal Value As Integer)
            fDown = Value
        End Set
    End Property
    Property Left As Integer
        Get
            Return fLeft
        End Get
        Set(ByVal Value As Integer)
            fLeft = Value
        End Set
    End Property
    Property Right As Integer
        Get
            Return fRight
        End Get
        Set(ByVal Value As Integer)
            fRight = Value
        End Set
    End Property
    Property Start As Integer
        Get
            Return fStart
        End Get
        Set(ByVal Value As Integer)
            fStart = Value
        End Set
    End Property
End Class
