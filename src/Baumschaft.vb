''' <summary>
''' Holds the measurements of one tree stem: a species code, a lower and an upper cross-section each
''' given as diameter in cm and height in m, the total height, and two further Single values. It
''' computes and checks nothing; values come in through the six-argument constructor or
''' SetSchaftParameter and are read or replaced through the properties.
''' </summary>
Public Class Baumschaft
    Private mBa As Integer 'BaumartenCode
    Private mDu As Single  'UmfangsDurchmesser unterer Schaftquerschnitt in cm
    Private mDo As Single  'UmfangsDurchmesser oberer Schaftquerschnitt in cm
    Private mHu As Single  'Höhe unterer Schaftquerschnitt in m
    Private mHo As Single  'Höhe oberer Schaftquerschnitt in m
    Private mH As Single   'Baumhöhe in m
    ''' <summary>
    ''' smD005 and smQ03 are set only through D005 and Q03; the constructors and SetSchaftParameter
    ''' leave them unchanged, so they stay 0 unless assigned.
    ''' </summary>
    Private smD005 As Single
    Private smQ03 As Single
    Public Sub New()

    End Sub

    Public Sub New(ByVal Ba As Integer, ByVal du_cm As Single, ByVal hu_m As Single, ByVal do_cm As Single, ByVal ho_m As Single, ByVal hges_m As Single)
        SetSchaftParameter(Ba, du_cm, hu_m, do_cm, ho_m, hges_m)
    End Sub

    ''' <summary>
    ''' Arguments alternate diameter and height for the lower section, then the upper one, unlike
    ''' the field order; swapped arguments would mix cm and m without any error.
    ''' </summary>
    Public Sub SetSchaftParameter(ByVal Ba As Integer, ByVal du_cm As Single, ByVal hu_m As Single, ByVal do_cm As Single, ByVal ho_m As Single, ByVal hges_m As Single)
        mBa = Ba
        mDu = du_cm
        mHu = hu_m
        mDo = do_cm
        mHo = ho_m
        mH = hges_m
    End Sub

    Public Property BaCode() As Integer
        Get
            Return mBa
        End Get
        Set(ByVal Value As Integer)
            mBa = Value
        End Set
    End Property
    ''' <summary>
    ''' D1_cm and H1_m address the lower section, D2_cm and H2_m the upper one.
    ''' </summary>
    Public Property D1_cm() As Single
        Get
            Return mDu
        End Get
        Set(ByVal Value As Single)
            mDu = Value
        End Set
    End Property

    Public Property D2_cm() As Single
        Get
            Return mDo
        End Get
        Set(ByVal Value As Single)
            mDo = Value
        End Set
    End Property

    Public Property H1_m() As Single
        Get
            Return mHu
        End Get
        Set(ByVal Value As Single)
            mHu = Value
        End Set
    End Property
    Public Property H2_m() As Single
        Get
            Return mHo
        End Get
        Set(ByVal Value As Single)
            mHo = Value
        End Set
    End Property
    Public Property Hoehe_m() As Single
        Get
            Return mH
        End Get
        Set(ByVal Value As Single)
            mH = Value
        End Set
    End Property
    Public Property D005() As Single
        Get
            Return smD005
        End Get
        Set(ByVal Value As Single)
            smD005 = Value
        End Set
    End Property
    Public Property Q03() As Single
        Get
            Return smQ03
        End Get
        Set(ByVal Value As Single)
            smQ03 = Value
        End Set
    End Property
End Class
