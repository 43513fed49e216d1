''' <summary>
''' The jobs of SchaftForm, called as a caller does: one SetSchaft, then the getters.
''' </summary>
Public Class SchaftFormTests

    ''' <summary>
    ''' Builds a fresh tree for each call, with species 2, D1 40 cm at 1.3 m, height 32 m and form
    ''' group 2, so only the form class varies. It asserts Fehler is 0 so that a bad shape fails
    ''' here and not in a later getter.
    ''' </summary>
    Private Shared Function Baum(ByVal FormStufe As Integer) As SchaftForm
        Dim Schaft As New SchaftForm
        Dim Fehler As Integer
        Schaft.SetSchaft(2, 40.0F, 1.3F, 32.0F, 2, FormStufe, Fehler)
        Assert.Equal(0, Fehler)
        Return Schaft
    End Function

    <Fact>
    Public Sub SetSchaftByFormClassGivesQ03InRangeRisingWithClass()
        ' Each Baum call makes a new instance, so comparing classes 5, 10 and 15 checks that Q03
        ' rises with the form class.
        Dim Q05 As Single = Baum(5).Qu03
        Dim Schaft As SchaftForm = Baum(10)
        Assert.InRange(Schaft.Qu03, 0.4F, 0.95F)
        Assert.True(Q05 < Schaft.Qu03)
        Assert.True(Schaft.Qu03 < Baum(15).Qu03)
        ' D1 was measured at 1.3 m, so the stem curve must pass through 40 cm there, to three
        ' decimals.
        Assert.Equal(40.0F, Schaft.GetSchaftDx(1.3F), 3)
    End Sub

    <Fact>
    Public Sub SetSchaftByQ03KeepsItWithin04To095()
        Dim Schaft As New SchaftForm
        Dim Fehler As Integer
        ' This overload takes Q03 directly. The same instance is reused, so each call replaces the
        ' previous form: 0.7 is kept, 0.3 is raised to 0.4, and 0.99 is cut to 0.95.
        Schaft.SetSchaft(3, 28.0F, 1.3F, 22.0F, 0.7F, Fehler)
        Assert.Equal(0, Fehler)
        Assert.Equal(0.7F, Schaft.Qu03)
        Schaft.SetSchaft(3, 28.0F, 1.3F, 22.0F, 0.3F, Fehler)
        Assert.Equal(0.4F, Schaft.Qu03)
        Schaft.SetSchaft(3, 28.0F, 1.3F, 22.0F, 0.99F, Fehler)
        Assert.Equal(0.95F, Schaft.Qu03)
    End Sub

    <Fact>
    Public Sub SetSchaftBySecondDiameterMeetsItOrFallsBackToTheNearerBound()
        Dim Schaft As New SchaftForm
        Dim Fehler As Integer
        ' D2 of 27 cm at 9 m on a 28 m tree can be met, so the curve returns 27 cm at 9 m, checked
        ' to whole centimetres.
        Schaft.SetSchaft(1, 36.0F, 1.3F, 27.0F, 9.0F, 28.0F, Fehler)
        Assert.Equal(0, Fehler)
        Assert.Equal(27.0F, Schaft.GetSchaftDx(9.0F), 0)
        ' A D2 of 3 cm at 9 m is thinner than any Q03 allows, so the lower bound 0.4 is the nearer
        ' one.
        Schaft.SetSchaft(1, 36.0F, 1.3F, 3.0F, 9.0F, 28.0F, Fehler)
        Assert.Equal(0.4F, Schaft.Qu03)
        ' No Q03 meets D2; at 7 m the upper bound gives 30.5 cm and the lower 12.7 cm, so 22 cm is
        ' nearer the upper one.
        Schaft.SetSchaft(1, 30.0F, 1.3F, 22.0F, 24.0F, 30.0F, Fehler)
        Assert.Equal(0.95F, Schaft.Qu03)
    End Sub

    <Fact>
    Public Sub SetSchaftRejectsBadInputAndGettersReportIt()
        Dim Schaft As New SchaftForm
        Dim Fehler As Integer
        ' Each call breaks one input and expects its own code: species 11, height 2.5 m, D1 0, D1
        ' measured at 2.6 m, and a second diameter the form cannot meet.
        Schaft.SetSchaft(11, 30.0F, 1.3F, 25.0F, 1, 10, Fehler)
        Assert.Equal(1, Fehler)
        Schaft.SetSchaft(1, 30.0F, 1.3F, 2.5F, 1, 10, Fehler)
        Assert.Equal(2, Fehler)
        Schaft.SetSchaft(1, 0.0F, 1.3F, 25.0F, 1, 10, Fehler)
        Assert.Equal(3, Fehler)
        Schaft.SetSchaft(1, 30.0F, 2.6F, 25.0F, 1, 10, Fehler)
        Assert.Equal(4, Fehler)
        Schaft.SetSchaft(1, 30.0F, 1.3F, 29.8F, 7.0F, 25.0F, Fehler)
        Assert.Equal(5, Fehler)
        ' After a failed SetSchaft, the volume and height getters return -1, while GetSchaftHx
        ' returns 0.
        Assert.Equal(-1.0F, Schaft.GetSchaftVolSekEfmmR())
        Assert.Equal(-1.0F, Schaft.GetSchaftVolSekEfmoR(1))
        Assert.Equal(-1.0F, Schaft.GetSchaftVolSekTeilEfmmR(9, 4, False, False))
        Assert.Equal(-1.0F, Schaft.GetSchaftVolSekTeilEfmoR(1, 9, 4, False, False))
        Assert.Equal(-1.0F, Schaft.GetSchaftVolSekVfm(0))
        Assert.Equal(-1.0F, Schaft.GetHoeheDerbholzGrenze(0))
        Assert.Equal(0.0F, Schaft.GetSchaftHx(20))
    End Sub

    <Fact>
    Public Sub D1MeasuredHigherIsMovedDownTo13()
        Dim Schaft As New SchaftForm
        Dim Fehler As Integer
        ' D1 given at 2 m is carried down to 1.3 m, where the stem is thicker, so the stored D1
        ' exceeds the 30 cm given.
        Schaft.SetSchaft(1, 30.0F, 2.0F, 25.0F, 1, 10, Fehler)
        Assert.Equal(0, Fehler)
        Assert.True(Schaft.Schaft.D1_cm > 30.0F)
    End Sub

    <Fact>
    Public Sub GetSchaftDxWidensBelowD1AndTapersToTheTip()
        Dim Schaft As SchaftForm = Baum(10)
        ' Below 1.3 m the stem is wider than D1. At the tree height and above it, the diameter is
        ' 0.
        Assert.True(Schaft.GetSchaftDx(0.5F) > 40.0F)
        Assert.True(Schaft.GetSchaftDx(8) < Schaft.GetSchaftDx(3))
        Assert.True(Schaft.GetSchaftDx(20) < Schaft.GetSchaftDx(8))
        Assert.Equal(0.0F, Schaft.GetSchaftDx(32))
        Assert.Equal(0.0F, Schaft.GetSchaftDx(35))
    End Sub

    <Fact>
    Public Sub GetSchaftHxInvertsGetSchaftDx()
        Dim Schaft As SchaftForm = Baum(10)
        ' GetSchaftHx(20) gives the height where the stem is 20 cm, and GetSchaftDx maps it back
        ' to 20 within one decimal.
        Dim Hx As Single = Schaft.GetSchaftHx(20)
        Assert.Equal(20.0F, Schaft.GetSchaftDx(Hx), 1)
        Assert.True(Schaft.GetSchaftHx(2, 20) < Hx)
        ' A diameter above D1 has no height and gives 0. D1 itself gives its measuring height of
        ' 1.3 m.
        Assert.Equal(0.0F, Schaft.GetSchaftHx(41))
        Assert.Equal(1.3F, Schaft.GetSchaftHx(40))
        ' As in Rinde, a first argument of 29 is outside the table and throws.
        Assert.Throws(Of IndexOutOfRangeException)(Function() Schaft.GetSchaftHx(29, 20))
    End Sub

    <Fact>
    Public Sub HoeheDerbholzGrenzeIsWhereTheStemIs7cm()
        Dim Schaft As SchaftForm = Baum(10)
        ' Argument 0 makes the limit 7 cm, the same height GetSchaftHx(7) gives.
        Dim H7 As Single = Schaft.GetHoeheDerbholzGrenze(0)
        Assert.Equal(Schaft.GetSchaftHx(7), H7)
        Assert.Equal(7.0F, Schaft.GetSchaftDx(H7), 1)
    End Sub

    <Fact>
    Public Sub VolSekEfmmRRunsFromTheStumpToTheTopDiameter()
        Dim Schaft As SchaftForm = Baum(10)
        ' The default span runs from the 7 cm height down to 0.32 m, with both flags True. A
        ' larger top diameter or a second argument of 3 shortens it.
        Dim Vol As Single = Schaft.GetSchaftVolSekEfmmR(7, 0)
        Assert.Equal(Schaft.GetSchaftVolSekTeilEfmmR(Schaft.GetSchaftHx(7), 0.32F, True, True), Vol, 5)
        Assert.True(Schaft.GetSchaftVolSekEfmmR(15, 0) < Vol)
        Assert.True(Schaft.GetSchaftVolSekEfmmR(7, 3) < Vol)
    End Sub

    <Fact>
    Public Sub VolSekEfmoRIsTheSameSpanWithoutBark()
        Dim Schaft As SchaftForm = Baum(10)
        Dim Vol As Single = Schaft.GetSchaftVolSekEfmoR(2)
        Assert.True(Vol < Schaft.GetSchaftVolSekEfmmR())
        Assert.Equal(Schaft.GetSchaftVolSekTeilEfmoR(2, Schaft.GetSchaftHx(7), 0.32F, True, True), Vol, 5)
    End Sub

    <Fact>
    Public Sub VolSekTeilEfmmRSumsSectionsOfAtMost2m()
        Dim Schaft As SchaftForm = Baum(10)
        ' From 9 m down to 4 m, the span splits into 2 m sections centred at 5 m and 7 m, plus a 1
        ' m rest centred at 8.5 m. Each is a cylinder: π/40000·d² converts cm² to m², giving
        ' π/40000·(2·D5² + 2·D7² + 1·D8.5²).
        Dim Vol As Single = Schaft.GetSchaftVolSekTeilEfmmR(9, 4, False, False)
        Dim D5 As Single = Schaft.GetSchaftDx(5), D7 As Single = Schaft.GetSchaftDx(7), D85 As Single = Schaft.GetSchaftDx(8.5F)
        Assert.Equal(Math.PI / 40000 * (2 * D5 * D5 + 2 * D7 * D7 + D85 * D85), Vol, 5)
        Assert.True(Schaft.GetSchaftVolSekTeilEfmmR(9, 4, True, True) < Vol)
        Assert.Equal(0.0F, Schaft.GetSchaftVolSekTeilEfmmR(4, 4, False, False))
    End Sub

    <Fact>
    Public Sub VolSekTeilEfmoRLiesBelowTheVolumeWithBark()
        Dim Schaft As SchaftForm = Baum(10)
        ' Bark code 2 gives a positive volume, smaller than the volume with bark.
        Dim Vol As Single = Schaft.GetSchaftVolSekTeilEfmoR(2, 9, 4, False, False)
        Assert.True(Vol > 0)
        Assert.True(Vol < Schaft.GetSchaftVolSekTeilEfmmR(9, 4, False, False))
    End Sub

    <Fact>
    Public Sub VolSekVfmRunsFromTheGroundUnreduced()
        Dim Schaft As SchaftForm = Baum(10)
        ' Vfm(0) is the span from the 7 cm height down to the ground, with both flags False.
        Assert.Equal(Schaft.GetSchaftVolSekTeilEfmmR(Schaft.GetSchaftHx(7), 0, False, False), Schaft.GetSchaftVolSekVfm(0), 5)
    End Sub

    <Fact>
    Public Sub GetSchaftVolumenIsACylinder()
        ' A 4 m cylinder of 30 cm: π·0.15²·4 = 0.2827 m³.
        Assert.Equal(0.2827F, New SchaftForm().GetSchaftVolumen(4, 30), 4)
    End Sub

    <Fact>
    Public Sub FormigkeitszahlGivesTheFormClassBack()
        Dim FormStufe As Integer, Formzahl As Single
        ' Results come back through the ByRef arguments; class 13 is recovered with a Formzahl of
        ' 0.65.
        Baum(13).Formigkeitszahl(2, FormStufe, Formzahl)
        Assert.Equal(13, FormStufe)
        Assert.Equal(0.65F, Formzahl, 2)
    End Sub

    <Fact>
    Public Sub RaisingQu03WidensTheUpperStem()
        Dim Schaft As SchaftForm = Baum(10)
        Dim Dx As Single = Schaft.GetSchaftDx(16)
        ' Qu03 is writable and GetSchaftDx uses the new value at once.
        Schaft.Qu03 = Schaft.Qu03 + 0.1F
        Assert.True(Schaft.GetSchaftDx(16) > Dx)
    End Sub

    <Fact>
    Public Sub SetSchaftAltGivesTheSameFormAsSetSchaft()
        Dim Schaft As SchaftForm = Baum(7)
        Dim Q03 As Single = Schaft.Qu03
        Dim Fehler As Integer
        ' The same tree given to SetSchaftAlt, with three zero extras, reproduces the Q03 of
        ' SetSchaft.
        Schaft.SetSchaftAlt(2, 40.0F, 1.3F, 32.0F, 2, 7, 0, 0, 0, Fehler)
        Assert.Equal(0, Fehler)
        Assert.Equal(Q03, Schaft.Qu03)
        ' Another tree, with D1 measured at 2 m, gets its own D005 and Q03.
        Dim Anders As New SchaftForm
        Anders.SetSchaft(2, 30.0F, 2.0F, 25.0F, 2, 7, Fehler)
        Schaft.SetSchaftAlt(2, 30.0F, 2.0F, 25.0F, 2, 7, 0, 0, 0, Fehler)
        Assert.Equal(Anders.D005, Schaft.D005)
        Assert.Equal(Anders.Qu03, Schaft.Qu03)
    End Sub

    <Fact>
    Public Sub VolumesWithoutBarkReturnForAnUnknownBarkCode()
        Dim Schaft As SchaftForm = Baum(10)
        ' Task.Run with a 5 s wait makes a call that never returns fail the test instead of
        ' hanging it. Bark code 29 must give -1 rather than throw.
        Dim Vol As Task(Of Single) = Task.Run(Function() Schaft.GetSchaftVolSekEfmoR(29))
        Assert.True(Vol.Wait(5000))
        Assert.Equal(-1.0F, Vol.Result)
        Dim Teil As Task(Of Single) = Task.Run(Function() Schaft.GetSchaftVolSekTeilEfmoR(29, 6, 0, True, True))
        Assert.True(Teil.Wait(5000))
        Assert.Equal(-1.0F, Teil.Result)
    End Sub

End Class
