''' <summary>
''' Models the taper of one tree stem for a species code and derives diameters, heights and section
''' volumes from it. A SetSchaft overload stores the measured diameter, its measuring height and the
''' tree height, plus optionally an upper diameter or Q03. SchaftInitalisierung then loads the
''' coefficient tables, validates the inputs, fills in D005 and Q03, and sets FlagSetSchaft. Most
''' getters first set smHurel and a 'new' flag. KuWert then scales the relative profile from FnDrel
''' so that it passes through D1 at breast height, and Hoehen inverts that profile with the
''' bracketing root search in Pegasu. The volume methods sum cylinders at most SEKTIONSLAENGE metres
''' long, built on mid-section diameters, and can make them bark-free through Rinde.
''' </summary>
Public Class SchaftForm
    Implements IfvaSchaftform
    ''' <summary>
    ''' Longest section, in metres, that the volume loops integrate in one step; a remaining piece
    ''' shorter than this becomes the last section.
    ''' </summary>
    Private Const SEKTIONSLAENGE As Integer = 2
    ''' <summary>
    ''' Highest species code that SchaftInitalisierung accepts. The species dimension of every table
    ''' is sized 0 to NBA, and Schaft.BaCode indexes it directly.
    ''' </summary>
    Private Const NBA As Integer = 10
    ''' <summary>
    ''' Number of regressors in the relative-diameter model: a constant, tree height, D005 and the
    ''' value passed to FnDrel as dm_cm, which every caller fills with Q03.
    ''' </summary>
    Private Const NREGRESSOR As Integer = 4
    ''' <summary>
    ''' SektionsIntervall returns NSEKTION - 1 (5) for relative heights at or above the last knot,
    ''' so the section indices in use run from 1 to 5.
    ''' </summary>
    Private Const NSEKTION As Integer = 6
    ''' <summary>
    ''' smXK has indices 0 to NHOE - 1. The knots are at indices 1 to 6, and index 0 is never read.
    ''' </summary>
    Private Const NHOE As Integer = 7
    ''' <summary>
    ''' Relative-height knots, filled by DataBlockSchaft. Callers pass 1 - height / Hoehe_m, so 0 is
    ''' the tip and 1 is the ground.
    ''' </summary>
    Private smXK(NHOE - 1) As Single
    ''' <summary>
    ''' Cubic coefficients indexed by species, regressor (1 to 4), section (1 to 5) and term (1 to
    ''' 4). FnDrel multiplies each regressor by its cubic and sums the products.
    ''' </summary>
    Private smAb(NBA, NREGRESSOR, NSEKTION, NREGRESSOR) As Single
    ''' <summary>
    ''' Per species, the knot counts of the intercept (a) and slope (b) splines used by FnD005;
    ''' FnSpline takes each count as the index of the last knot.
    ''' </summary>
    Private imNxk95a(NBA), imNxk95b(NBA) As Integer
    ''' <summary>
    ''' Knot heights in metres for the intercept (a) and slope (b) splines, per species, starting at
    ''' index 1.
    ''' </summary>
    Private smXk95a(NBA, 7), smXk95b(NBA, 7) As Single
    ''' <summary>
    ''' Section coefficients of the intercept spline, indexed by species, section and the four cubic
    ''' terms in FnSpline's order.
    ''' </summary>
    Private smA95(NBA, 7, NREGRESSOR) As Single
    Private smB95(NBA, 7, NREGRESSOR) As Single
    ''' <summary>
    ''' smHurel is the relative height of the breast-height point. KuWertDurel is FnDrel evaluated
    ''' at smHurel, and KuWertYy is its reciprocal. KuWert caches both until its 'new' flag is set
    ''' again, so they go stale when Q03, D005, smHurel or the species change.
    ''' </summary>
    Private smHurel, KuWertYy, KuWertDurel As Single
    ''' <summary>
    ''' The stem being modelled. Each SetSchaft overload replaces it with a new instance, and the
    ''' other members read and write it in place.
    ''' </summary>
    Public Schaft As Baumschaft
    ''' <summary>
    ''' Set True only by a SchaftInitalisierung or SetSchaftAlt run that finds no input error. While
    ''' it is False, most getters return -1 or 0 without computing.
    ''' </summary>
    Private FlagSetSchaft As Boolean = False

    ''' <summary>
    ''' Passes straight through to Schaft.Q03. The getters set their 'new' flag on each call, so a
    ''' value written here takes effect from the next getter call onward.
    ''' </summary>
    Public Property Qu03() As Single Implements IfvaSchaftform.Qu03
        Get
            Return Schaft.Q03
        End Get
        Set(ByVal Value As Single)
            Schaft.Q03 = Value
        End Set
    End Property

    ''' <summary>
    ''' Passes through to Schaft.D005, which FnDrel uses as its third regressor, so changing it
    ''' changes every later diameter and height.
    ''' </summary>
    Public Property D005() As Single Implements IfvaSchaftform.D005
        Get
            Return Schaft.D005
        End Get
        Set(ByVal Value As Single)
            Schaft.D005 = Value
        End Set
    End Property

    ''' <summary>
    ''' Binary search, over the current species' ascending knots from index iu to io, for the
    ''' section that holds x; returns the section's lower knot index. For knots 0, 10, 25, 40, 60
    ''' and x = 30, it tests index 3 (x is not below 25, so front = 3), then index 4 (x is below 40,
    ''' so back = 4), and returns 3.
    ''' </summary>
    Private Function FnBisekt(ByVal x As Single, ByVal xkn(,) As Single, ByVal iu As Integer, ByVal io As Integer) As Integer
        Dim front, back, mitte As Integer

        front = iu
        back = io

        ' Stops once front and back are neighbours. For x below xkn(iu), front stays at iu; for x
        ' at or above xkn(io), the search ends at io - 1.
        While (back - front >= 2)

            ' Int floors the Double quotient, so mitte lies strictly between front and back while
            ' they differ by 2 or more.
            mitte = Int((front + back) / 2)

            If (x < xkn(Schaft.BaCode, mitte)) Then
                back = mitte
            Else
                front = mitte
            End If

        End While


        FnBisekt = front

    End Function

    ''' <summary>
    ''' Residual whose root the height and Q03 searches look for. With dges &lt;= 0, x is a trial
    ''' Q03, and the result is the modelled ratio of the diameters at H2 and H1 minus the measured
    ''' D2 / D1. It returns 0 when Hoehe_m or D1 is 0, which avoids dividing by zero. With dges &gt;
    ''' 0, x is a height, and the result is the diameter there minus dges. That diameter is
    ''' bark-free when BaRinde &gt; 0, and a bark code that Rinde rejects throws.
    ''' </summary>
    Private Function FnDiff(ByVal x As Single, ByVal dges As Single, ByVal BaRinde As Integer, ByRef neuB As Boolean) As Single
        Dim drest As Single
        Dim DuOR As Single

        If (dges <= 0) Then
            If (Schaft.Hoehe_m = 0 Or Schaft.D1_cm = 0) Then Return (0)
            ' FnDrel receives the trial Q03 as its fourth regressor. Dividing the profile at H2 by
            ' the profile at H1 cancels the D1 scaling, so the residual depends on Q03 alone.
            FnDiff = FnDrel(x, 1 - Schaft.H2_m / Schaft.Hoehe_m) / FnDrel(x, 1 - Schaft.H1_m / Schaft.Hoehe_m) - Schaft.D2_cm / Schaft.D1_cm
        Else
            ' KuWert rebuilds its cached breast-height divisor only while neuB is True and then
            ' clears it, so within one search the first call fixes the scale for all later ones.
            Call KuWert(neuB, x, drest)

            If (BaRinde > 0) Then
                Try
                    Dim Rinde As New Rinde
                    DuOR = Rinde.DuOhneRinde_cm(BaRinde, Schaft.Hoehe_m, x, drest)
                    FnDiff = DuOR - dges
                Catch ex As Exception
                    Throw
                End Try
            Else
                FnDiff = drest - dges
            End If
        End If

    End Function

    ''' <summary>
    ''' Estimates D005 as intercept plus slope times the lower diameter, where both are species
    ''' splines over tree height. For species 1 at 30 m, both splines fall in the 25 to 40 m section
    ''' with t = 1/3. That gives an intercept of about 0.52 and a slope of about 0.96, so Dunten_cm
    ''' = 40 yields roughly 39.1.
    ''' </summary>
    Private Function FnD005(ByVal SchaftHoehe_m As Single, ByVal Dunten_cm As Single) As Single
        Dim Absnkpt, bschra As Single

        ' Heights above 59.9 m are pulled to 59.999, just inside the last knot at 60. FnSpline
        ' then still evaluates the last section instead of returning 0 beyond the knot range.
        If (SchaftHoehe_m > 59.9) Then
            SchaftHoehe_m = 59.999
        End If

        Absnkpt = FnSpline(SchaftHoehe_m, imNxk95a, smXk95a, smA95)
        bschra = FnSpline(SchaftHoehe_m, imNxk95b, smXk95b, smB95)

        FnD005 = Absnkpt + bschra * Dunten_cm
    End Function

    ''' <summary>
    ''' Relative diameter at relative height hhrel (1 at the ground, 0 at the tip). Each regressor
    ''' multiplies a cubic in the position t within the section, and the products are summed. The
    ''' result is not in cm: KuWert turns it into cm by dividing by its value at breast height and
    ''' multiplying by D1.
    ''' </summary>
    Private Function FnDrel(ByVal dm_cm As Single, ByVal hhrel As Single) As Single
        Dim epsi As Single = 0.0001
        Dim regrv(NREGRESSOR) As Single
        Dim hatsum, a0, a1, a2, a3, hrn2z, breite, t As Single
        Dim i, intervall As Integer

        hatsum = 0
        ' Regressor values, in the order of smAb's second index: 1, tree height, D005 and the
        ' fourth argument.
        regrv(1) = 1
        regrv(2) = Schaft.Hoehe_m
        regrv(3) = Schaft.D005
        regrv(4) = dm_cm

        ' SektionsIntervall may change hhrel. Values below 0 become 0 and values at or above 1
        ' become 1, so points above the tip or below the ground are evaluated at the end knots.
        ' The change stays local because FnDrel receives hhrel ByVal.
        Call SektionsIntervall(hhrel, intervall)

        For i = 1 To NREGRESSOR
            Try
                ' t runs from 0 at the lower knot to 1 at the upper knot. For hhrel = 0.6 the
                ' section is 0.5 to 0.7, so t = 0.1 / 0.2 = 0.5.
                hrn2z = hhrel - smXK(intervall)
                breite = smXK(intervall + 1) - smXK(intervall)
                t = hrn2z / breite
                hrn2z = 1.0 - t

                a0 = smAb(Schaft.BaCode, i, intervall, 1)
                a1 = smAb(Schaft.BaCode, i, intervall, 2)
                a2 = smAb(Schaft.BaCode, i, intervall, 3)
                a3 = smAb(Schaft.BaCode, i, intervall, 4)

                ' Each cubic is a0(1-t) + a1 t + a2 (1-t)^3 + a3 t^3, so a section starts at a0 +
                ' a2 and ends at a1 + a3. The tables chain these values, which keeps each
                ' regressor's curve continuous at the knots.
                hatsum = hatsum + regrv(i) * (a0 * hrn2z + a1 * t + a2 * hrn2z * hrn2z * hrn2z + a3 * t * t * t)

            Catch ex As System.DivideByZeroException
                hatsum = 0
            End Try
        Next

        ' Relative heights within 0.0001 of the tip give a diameter of 0. This includes heights
        ' above the top, which SektionsIntervall has clamped to 0.
        If (hhrel < epsi) Then hatsum = 0

        Return (hatsum)
    End Function

    ''' <summary>
    ''' Lowers a diameter in cm by 0.75 from 20 cm upward and by 0.5 below, so 25 becomes 24.25 and
    ''' 15 becomes 14.5. The volume getters apply it to each section's mid diameter before squaring.
    ''' </summary>
    Private Function FnRund(ByVal Kw As Single) As Single
        If (Kw >= 20) Then
            FnRund = Kw - 0.75
        Else
            FnRund = Kw - 0.5
        End If
    End Function

    ''' <summary>
    ''' Evaluates a species spline at x, using the knots in xkno, the coefficients in b and the same
    ''' cubic form as FnDrel; nk gives each species' last knot index. x more than 0.000001 outside
    ''' the first or last knot returns 0. x within that tolerance of an end knot takes t = 0 in
    ''' section 1, or t = 1 in the last section, with no bisection.
    ''' </summary>
    Private Function FnSpline(ByVal x As Single, ByVal nk() As Integer, ByVal xkno(,) As Single, ByVal b(,,) As Single) As Single
        Dim eps, spliw, hrel1 As Single
        Dim bafaxr, sektnr As Integer
        Dim t As Single
        Dim front, back As Integer
        Dim flagf As Boolean


        bafaxr = Schaft.BaCode
        eps = 0.000001

        ' flagf marks x as outside the knot range; spliw then stays 0.
        flagf = 0
        spliw = 0

        If (x < xkno(bafaxr, 1) - eps) Then

            flagf = 1

        ElseIf (x < xkno(bafaxr, 1) + eps) Then

            t = 0
            sektnr = 1

        ElseIf (x < xkno(bafaxr, nk(bafaxr)) - eps) Then

            front = 1
            back = nk(bafaxr)
            sektnr = FnBisekt(x, xkno, front, back)
            ' t is the fraction of the section that x has passed; for knots 25 and 40 and x = 30,
            ' t = 5 / 15 = 1/3.
            t = (x - xkno(bafaxr, sektnr)) / (xkno(bafaxr, sektnr + 1) - xkno(bafaxr, sektnr))

        ElseIf (x < xkno(bafaxr, nk(bafaxr)) + eps) Then

            t = 1
            sektnr = nk(bafaxr) - 1

        Else

            flagf = 1

        End If
        If flagf = 0 Then
            hrel1 = 1 - t

            spliw = b(bafaxr, sektnr, 1) * hrel1 + b(bafaxr, sektnr, 2) * t + b(bafaxr, sektnr, 3) * hrel1 * hrel1 * hrel1 + b(bafaxr, sektnr, 4) * t * t * t
        End If

        FnSpline = spliw
    End Function

    ''' <summary>
    ''' Height in m at which the modelled diameter equals dges_cm, searched between H1 and the tree
    ''' top. A diameter above D1 has no root in that range: it gives 1 m only when D1 exceeds 6.5 cm
    ''' and dges_cm is at most 7, and 0 otherwise. A diameter equal to D1 returns H1 at once.
    ''' </summary>
    Private Sub Hoehen(ByVal dges_cm As Single, ByVal BaRinde As Integer, ByRef neuB As Boolean, ByRef hoehe_m As Single)
        Dim unten, oben, untenr, obenr As Single
        Dim fehler As Integer

        If (dges_cm > Schaft.D1_cm) Then
            If Schaft.D1_cm > 6.5 And dges_cm <= 7 Then
                hoehe_m = 1
            Else
                hoehe_m = 0
            End If
            Exit Sub
        Else
            If (dges_cm = Schaft.D1_cm) Then
                hoehe_m = Schaft.H1_m
                Exit Sub
            Else
                hoehe_m = 0
                ' The bracket values are D1 - dges at H1 and -dges at the top, where the diameter
                ' is taken as 0, so there is a sign change whenever 0 < dges_cm < D1. These start
                ' values come from D1 and zero, not from FnDiff, so with BaRinde > 0 the lower one
                ' is still the bark-on difference.
                unten = Schaft.D1_cm - dges_cm
                oben = -dges_cm
                untenr = Schaft.H1_m
                obenr = Schaft.Hoehe_m

                ' Pegasu's error code is not passed on. When Pegasu returns without an estimate,
                ' hoehe_m keeps the 0 set above; this happens for dges_cm = 0, where oben is 0 and
                ' the product of the bracket values is 0.
                Call Pegasu(unten, oben, untenr, obenr, dges_cm, BaRinde, hoehe_m, fehler, neuB)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Diameter in cm at absolute height hoehe_m: FnDrel at that relative height, scaled by
    ''' KuWertYy so that the profile equals D1 at smHurel. With Hoehe_m = 30 and H1 = 1.3, smHurel =
    ''' 1 - 1.3 / 30 = 0.9567, and a point at 15 m is evaluated at relative height 0.5. smHurel and
    ''' Schaft.Q03 must be set before any call with Neu True.
    ''' </summary>
    Private Sub KuWert(ByRef Neu As Boolean, ByVal hoehe_m As Single, ByRef kw As Single)
        Dim hrel, h1z, dufu As Single

        h1z = 1

        hrel = 1 - hoehe_m / Schaft.Hoehe_m

        ' The divisor is rebuilt only on the first call after a caller sets Neu, and Neu is then
        ' cleared through ByRef, so a loop of calls shares one divisor.
        If (Neu) Then
            Neu = 0
            KuWertDurel = FnDrel(Schaft.Q03, smHurel)
            KuWertYy = 1 / KuWertDurel
        End If

        ' Below breast height: if the profile at the ground is smaller than at breast height, the
        ' diameter is held at D1 instead of shrinking toward the ground.
        If (hrel > smHurel) Then

            dufu = FnDrel(Schaft.Q03, h1z)

            If (dufu < KuWertDurel) Then
                kw = Schaft.D1_cm
                Exit Sub
            Else
                kw = FnDrel(Schaft.Q03, hrel) * KuWertYy * Schaft.D1_cm
            End If
        Else

            kw = FnDrel(Schaft.Q03, hrel) * KuWertYy * Schaft.D1_cm
        End If
    End Sub

    ''' <summary>
    ''' Root search on FnDiff between x1 and x2, using repeated secant steps that keep the root
    ''' bracketed. When a new point lands on the same side as the old x2, f1 is scaled by f2 / (f2 +
    ''' f3), so the kept end is not retained forever. ifehl returns -1 for equal signs, 0 when f1 or
    ''' f2 is already 0, 1 for an exact root, 2 once the bracket is at most 0.01 wide, and 3 after
    ''' 20 steps. For -1 and 0, xsi is left unchanged.
    ''' </summary>
    Private Sub Pegasu(ByVal f1 As Single, ByVal f2 As Single, ByVal x1 As Single, ByVal x2 As Single, ByVal dges As Single, ByVal BaRinde As Integer, ByRef xsi As Single, ByRef ifehl As Integer, ByRef neuB As Boolean)
        Dim epsi As Single = 0.01
        Dim indi As Integer
        Dim imax As Integer = 20

        If (f1 * f2 > 0) Then
            ifehl = -1
            Exit Sub
        Else
            If (f1 * f2 = 0) Then
                ifehl = 0
                Exit Sub
            End If
        End If

        For indi = 1 To imax
            If (f2 = 0) Then
                xsi = x2
                ifehl = 1
                Exit Sub
            ElseIf Math.Abs(x2 - x1) <= epsi Then
                xsi = x2
                ' At convergence, the end with the smaller residual is returned.
                If (Math.Abs(f1) < Math.Abs(f2)) Then xsi = x1
                ifehl = 2
                Exit Sub
            End If

            Dim a As Single = (f2 - f1) / (x2 - x1)  'Steigung
            Dim b As Single = x2 - f2 / a  'NST
            ' Starting with f1 = 10 at x1 = 1.3 and f2 = -7 at x2 = 30, the slope is -17 / 28.7 =
            ' -0.592. The first trial point is therefore 30 - 11.82 = 18.18, and f3 is the
            ' residual there.
            Dim f3 As Single = FnDiff(b, dges, BaRinde, neuB)

            ' A sign change between f2 and f3 puts the root between x2 and b, so the old x2
            ' becomes the kept end. Otherwise x1 stays and its value is shrunk.
            If (f2 * f3 <= 0) Then
                x1 = x2
                f1 = f2
            Else
                f1 = f1 * f2 / (f2 + f3)
            End If

            x2 = b
            f2 = f3
            xsi = b
        Next

        ' After 20 steps, xsi holds the last estimate even though the bracket may still be wider
        ' than 0.01.
        ifehl = 3
    End Sub

    ''' <summary>
    ''' Height for a bark-on diameter: bark code 0 makes FnDiff compare KuWert's diameter directly.
    ''' </summary>
    Public Function GetSchaftHx(ByVal DmitRinde_cm As Single) As Single Implements IfvaSchaftform.GetSchaftHx
        Return GetSchaftHx(0, DmitRinde_cm)
    End Function

    ''' <summary>
    ''' Height in m where the diameter equals DohneRinde_cm; the diameter is bark-free for a bark
    ''' code above 0. Returns 0 before a successful SetSchaft; a bark code above 28 throws.
    ''' </summary>
    Public Function GetSchaftHx(ByVal BaCodeRinde As Integer, ByVal DohneRinde_cm As Single) As Single Implements IfvaSchaftform.GetSchaftHx
        Dim flagneu As Boolean
        Dim r_m As Single

        If FlagSetSchaft Then
            ' H1 is forced to 1.3 m so that smHurel and the cached divisor refer to breast height,
            ' where SchaftInitalisierung has placed D1.
            Schaft.H1_m = 1.3
            smHurel = 1 - Schaft.H1_m / Schaft.Hoehe_m

            ' flagneu True lets the first KuWert call inside the search rebuild the divisor from
            ' the current Q03.
            flagneu = True
            r_m = 0
            Call Hoehen(DohneRinde_cm, BaCodeRinde, flagneu, r_m)

            GetSchaftHx = r_m
        End If
    End Function

    ''' <summary>
    ''' Stem from a species code, a diameter with its measuring height, a tree height and a form
    ''' class. With no upper diameter and Q03 = 0, Schaftformberechnung takes Q03 from
    ''' FormQ03.GetQ03 using baForm, FormStufe, D1 and the height. Fehler returns
    ''' SchaftInitalisierung's code.
    ''' </summary>
    Public Sub SetSchaft(ByVal BaCodeSchaft As Integer,
                          ByVal d1_cm As Single,
                          ByVal h1_m As Single,
                          ByVal hoehe_m As Single,
                          ByVal baForm As Integer,
                          ByVal FormStufe As Integer,
                          ByRef Fehler As Integer) Implements IfvaSchaftform.SetSchaft
        Dim d2, h2 As Single

        ' A new Baumschaft discards everything from the previous stem, including its Q03 and D005.
        Schaft = New Baumschaft
        d2 = 0
        h2 = 0

        Schaft.SetSchaftParameter(BaCodeSchaft, d1_cm, h1_m, d2, h2, hoehe_m)
        Schaft.Q03 = 0

        Call SchaftInitalisierung(baForm, FormStufe, Fehler)
    End Sub

    ''' <summary>
    ''' Stem with a given Q03. Schaftformberechnung keeps a positive Q03ein, clamped to 0.4 to 0.95;
    ''' a Q03ein of 0 or less is looked up with form class 0. When h1_m differs from 1.3,
    ''' SchaftInitalisierung clears Q03 before its second pass.
    ''' </summary>
    Public Sub SetSchaft(ByVal BaCodeSchaft As Integer,
                          ByVal d1_cm As Single,
                          ByVal h1_m As Single,
                          ByVal hoehe_m As Single,
                          ByVal Q03ein As Single,
                          ByRef Fehler As Integer) Implements IfvaSchaftform.SetSchaft
        Dim d2, h2 As Single
        Dim baForm As Integer
        Dim FormStufe As Integer

        Schaft = New Baumschaft
        d2 = 0
        h2 = 0
        baForm = 0
        FormStufe = 0

        Schaft.SetSchaftParameter(BaCodeSchaft, d1_cm, h1_m, d2, h2, hoehe_m)
        Schaft.Q03 = Q03ein

        Call SchaftInitalisierung(baForm, FormStufe, Fehler)
    End Sub

    ''' <summary>
    ''' Stem with an upper diameter d2_cm at h2_m. Schaftformberechnung searches for the Q03 at
    ''' which the modelled d2 / d1 ratio matches the measured one. A d2_cm above 0.99 times d1_cm
    ''' gives Fehler 5.
    ''' </summary>
    Public Sub SetSchaft(ByVal BaCodeSchaft As Integer,
                          ByVal d1_cm As Single,
                          ByVal h1_m As Single,
                          ByVal d2_cm As Single,
                          ByVal h2_m As Single,
                          ByVal hoehe_m As Single,
                          ByRef Fehler As Integer) Implements IfvaSchaftform.SetSchaft
        Dim baForm, FormStufe As Integer

        Schaft = New Baumschaft
        baForm = 0
        FormStufe = 0

        Schaft.SetSchaftParameter(BaCodeSchaft, d1_cm, h1_m, d2_cm, h2_m, hoehe_m)
        Schaft.Q03 = 0
        Call SchaftInitalisierung(baForm, FormStufe, Fehler)

    End Sub

    ''' <summary>
    ''' Fills in D005 and Q03. hdu returns the measuring height of D1 as it was before H1 is forced
    ''' to 1.3; the caller compares it with 1.3 to decide whether D1 must be converted. At every
    ''' call in this class oBS is Schaft itself, so FnDiff and KuWert, which read Schaft, see what
    ''' is written through oBS. Fehler becomes 14 only when the Q03 search runs out of steps.
    ''' </summary>
    Private Sub Schaftformberechnung(ByVal baForm As Integer,
                                     ByVal FormStufe As Integer,
                                     ByRef bhd As Single,
                                     ByRef oBS As Baumschaft,
                                     ByRef hdu As Single,
                                     ByRef Fehler As Integer,
                                     ByRef neuBaum As Boolean)
        Dim dufu1, dufu2, difu1, difu2, dpunkt As Single
        Dim ifehl As Integer

        hdu = oBS.H1_m

        ' From here on H1 is 1.3 m, so smHurel is the relative breast height; for a 25 m tree it
        ' is 1 - 1.3 / 25 = 0.948.
        oBS.H1_m = 1.3
        smHurel = 1 - oBS.H1_m / oBS.Hoehe_m

        neuBaum = True

        ' Every FnDrel call below uses D005 as regressor 3, so it is estimated first. A nonzero
        ' D005 is kept as given.
        If Schaft.D005 = 0 Then
            Schaft.D005 = FnD005(Schaft.Hoehe_m, Schaft.D1_cm)
        End If

        If (oBS.D2_cm > 0) Then

            ' Q03 is searched between 0.4 and 0.99, with the modelled D2 / D1 ratio minus the
            ' measured one as the residual.
            Const Q0MI = 0.4
            Const Q0MA = 0.99

            dufu1 = FnDiff(Q0MI, 0, 0, neuBaum)
            dufu2 = FnDiff(Q0MA, 0, 0, neuBaum)

            ' In ratio mode FnDiff takes Q03 from its argument, so clearing Schaft.Q03 here does
            ' not affect the search.
            oBS.Q03 = 0

            Call Pegasu(dufu1, dufu2, Q0MI, Q0MA, 0, 0, dpunkt, ifehl, neuBaum)

            ' Codes 0 to 2 count as converged, and the estimate is clamped to the search range.
            If (ifehl < 3 And ifehl >= 0) Then
                oBS.Q03 = dpunkt
                If (oBS.Q03 > Q0MA) Then oBS.Q03 = Q0MA
                If (oBS.Q03 < Q0MI) Then oBS.Q03 = Q0MI
            Else
                ' With no sign change between 0.4 and 0.99, both limits are tried, and the one
                ' whose modelled diameter at 7 m is closer to D2 is kept. neuBaum is still True
                ' for the first KuWert call, because ratio-mode FnDiff never clears it. It is set
                ' again before the second call because Q03 has changed.
                If (ifehl = -1) Then
                    oBS.Q03 = Q0MA
                    KuWert(neuBaum, 7, difu1)

                    oBS.Q03 = Q0MI
                    neuBaum = True
                    KuWert(neuBaum, 7, difu2)

                    If (Math.Abs(oBS.D2_cm - difu1) < Math.Abs(oBS.D2_cm - difu2)) Then
                        oBS.Q03 = Q0MA
                    Else
                        oBS.Q03 = Q0MI
                    End If
                Else
                    ' Code 3: the last estimate is kept, and Fehler 14 reports that 20 steps did
                    ' not converge.
                    Fehler = 14
                    oBS.Q03 = dpunkt
                End If
            End If

        Else
            ' Q03 is looked up from the form tables only when none was given. If the lookup
            ' throws, Q03 stays at 0 or below, and the clamp below raises it to 0.4.
            If oBS.Q03 <= 0 Then
                Try
                    Dim FormQ03 As New FormQ03
                    oBS.Q03 = FormQ03.GetQ03(baForm, FormStufe, bhd, oBS.Hoehe_m)
                Catch ex As Exception
                End Try
            End If
            ' H2 is set to 30 % of the height, for example 9 m for a 30 m tree.
            oBS.H2_m = oBS.Hoehe_m * 0.3
        End If

        ' Every path ends with Q03 between 0.4 and 0.95, so the D2 search's upper limit of 0.99 is
        ' cut back here.
        If oBS.Q03 > 0.95 Then oBS.Q03 = 0.95
        If oBS.Q03 < 0.4 Then oBS.Q03 = 0.4
        ' Q03 is final, so the caller's next KuWert computes its divisor from it.
        neuBaum = True

    End Sub

    ''' <summary>
    ''' Bark-on section volume to a 7 cm top diameter, with no extra length.
    ''' </summary>
    Public Function GetSchaftVolSekEfmmR() As Single Implements IfvaSchaftform.GetSchaftVolSekEfmmR
        Return GetSchaftVolSekEfmmR(7)
    End Function

    Public Function GetSchaftVolSekEfmmR(ByVal ZopfDurchmesser_cmmR As Single) As Single Implements IfvaSchaftform.GetSchaftVolSekEfmmR
        Return GetSchaftVolSekEfmmR(ZopfDurchmesser_cmmR, 0)
    End Function

    ''' <summary>
    ''' Bark-on volume in m³ from 1 % of the tree height plus LaengeXHolz_m up to the height where
    ''' the diameter drops to the top diameter, in sections of at most 2 m. Each section uses its
    ''' FnRund-reduced mid diameter, and 1 % of each section's length is skipped after it. For a
    ''' start at 0.3 m and a top at 10 m, sections start at 0.3, 2.32, 4.34, 6.36 and 8.38 m, and
    ''' the last is 1.62 m long.
    ''' </summary>
    Public Function GetSchaftVolSekEfmmR(ByVal ZopfDurchmesser_cmmR As Single, ByVal LaengeXHolz_m As Single) As Single Implements IfvaSchaftform.GetSchaftVolSekEfmmR
        Dim d, z, stk, dx, dqu As Single
        Dim neu As Boolean

        If FlagSetSchaft Then
            smHurel = 1 - Schaft.H1_m / Schaft.Hoehe_m

            neu = True
            ' dx is the height of the top diameter. If Hoehen finds none, it stays 0, the loop
            ' does not run and the volume is 0.
            Call Hoehen(ZopfDurchmesser_cmmR, 0, neu, dx)

            stk = 0
            z = Schaft.Hoehe_m * 0.01
            z = z + LaengeXHolz_m

            Do While z < dx
                d = dx - z
                If (d > SEKTIONSLAENGE) Then
                    d = SEKTIONSLAENGE
                End If

                ' The mid-height diameter stands for the whole section.
                Call KuWert(neu, z + d * 0.5, dqu)

                dqu = FnRund(dqu)

                ' π d² / 40000 turns a diameter in cm into a cross-section in m², and multiplying
                ' by the length in m gives m³. For example, 30 cm over 2 m gives 0.1414 m³.
                stk = stk + dqu * dqu * Math.PI / 40000.0 * d
                z = z + d
                ' The 1 % length allowance adds no volume but moves the next section up.
                z = z + d * 0.01
            Loop

            ' Before a successful SetSchaft the function returns -1 instead.
            GetSchaftVolSekEfmmR = stk
        Else
            Return (-1)
        End If
    End Function

    ''' <summary>
    ''' Bark-free section volume to a 7 cm top diameter, with no extra length.
    ''' </summary>
    Public Function GetSchaftVolSekEfmoR(ByVal BaCodeRinde As Integer) As Single Implements IfvaSchaftform.GetSchaftVolSekEfmoR
        Return GetSchaftVolSekEfmoR(BaCodeRinde, 7)
    End Function

    Public Function GetSchaftVolSekEfmoR(ByVal BaCodeRinde As Integer, ByVal ZopfDurchmesser_cmmR As Single) As Single Implements IfvaSchaftform.GetSchaftVolSekEfmoR
        Return GetSchaftVolSekEfmoR(BaCodeRinde, ZopfDurchmesser_cmmR, 0)
    End Function

    ''' <summary>
    ''' Bark-free counterpart of GetSchaftVolSekEfmmR. The top height still comes from the bark-on
    ''' diameter, because Hoehen is called with bark code 0. Each mid diameter goes through
    ''' Rinde.DuOhneRinde_cm for BaCodeRinde before FnRund, and any exception from that conversion
    ''' stops the loop and returns -1.
    ''' </summary>
    Public Function GetSchaftVolSekEfmoR(ByVal BaCodeRinde As Integer, ByVal ZopfDurchmesser_cmmR As Single, ByVal LaengeXHolz_m As Single) As Single _
            Implements IfvaSchaftform.GetSchaftVolSekEfmoR
        Dim dufu, duohne, z, dx, hoehe As Single
        Dim neu As Boolean

        GetSchaftVolSekEfmoR = (-1)
        If FlagSetSchaft Then
            smHurel = 1 - Schaft.H1_m / Schaft.Hoehe_m
            neu = True
            Call Hoehen(ZopfDurchmesser_cmmR, 0, neu, dx)

            ' -1 remains only when the stem is not set; an empty height range returns 0.
            GetSchaftVolSekEfmoR = 0

            z = Schaft.Hoehe_m * 0.01
            z = z + LaengeXHolz_m

            Do While z < dx
                hoehe = dx - z
                If (hoehe > SEKTIONSLAENGE) Then
                    hoehe = SEKTIONSLAENGE
                End If

                Call KuWert(neu, z + hoehe * 0.5, dufu)
                Try
                    Dim Rinde As New Rinde
                    duohne = Rinde.DuOhneRinde_cm(BaCodeRinde, Schaft.Hoehe_m, z + hoehe * 0.5, dufu)
                    duohne = FnRund(duohne)

                    GetSchaftVolSekEfmoR = GetSchaftVolSekEfmoR + duohne * duohne * Math.PI / 40000.0 * hoehe
                    z = z + hoehe
                    z = z + hoehe * 0.01
                Catch ex As Exception
                    GetSchaftVolSekEfmoR = -1
                    Exit Do
                End Try
            Loop
        End If
    End Function

    ''' <summary>
    ''' Height in m where the bark-on diameter drops to the given limit, which is 7 cm when 0 is
    ''' passed. Returns -1 when the stem is not set or its height is not positive, and 0 when no
    ''' height is found.
    ''' </summary>
    Public Function GetHoeheDerbholzGrenze(ByVal DuDerbholzgrenze_cmmR As Single) As Single Implements IfvaSchaftform.GetHoeheDerbholzGrenze
        Dim hDerbholz As Single = -1
        Dim neu As Boolean

        If FlagSetSchaft Then
            If Schaft.Hoehe_m > 0 Then
                If DuDerbholzgrenze_cmmR = 0 Then DuDerbholzgrenze_cmmR = 7
                smHurel = 1 - Schaft.H1_m / Schaft.Hoehe_m
                neu = True
                ' hDerbholz is passed ByRef, so Hoehen replaces the -1 with 0 or the height found.
                Call Hoehen(DuDerbholzgrenze_cmmR, 0, neu, hDerbholz)
            End If
        End If

        Return hDerbholz

    End Function

    ''' <summary>
    ''' Bark-on volume from the ground to the height of the diameter limit (7 cm for 0), in sections
    ''' of at most 2 m. It uses KuWert's mid diameters with no FnRund and no length allowance, and
    ''' returns -1 when the stem is not set or its height is not positive.
    ''' </summary>
    Public Function GetSchaftVolSekVfm(ByVal Derbholzgrenze_cmmR As Single) As Single Implements IfvaSchaftform.GetSchaftVolSekVfm
        Dim d, z, stk, dx, dqu As Single
        Dim neu As Boolean

        GetSchaftVolSekVfm = (-1)
        If FlagSetSchaft Then
            If Schaft.Hoehe_m > 0 Then
                If Derbholzgrenze_cmmR = 0 Then Derbholzgrenze_cmmR = 7
                smHurel = 1 - Schaft.H1_m / Schaft.Hoehe_m
                neu = True
                Call Hoehen(Derbholzgrenze_cmmR, 0, neu, dx)
                stk = 0
                ' Starts at the ground, with no stump height here.
                z = 0
                Do While z < dx
                    d = dx - z
                    If (d > SEKTIONSLAENGE) Then d = SEKTIONSLAENGE

                    Call KuWert(neu, z + d * 0.5, dqu)
                    stk = stk + dqu * dqu * d * Math.PI / 40000.0
                    z = z + d
                Loop

                GetSchaftVolSekVfm = stk
            End If
        End If

    End Function

    ''' <summary>
    ''' Cylinder volume in m³ from a length in m and a diameter in cm, independent of the stem: 30
    ''' cm over 4 m gives 900 π / 40000 × 4 ≈ 0.283 m³.
    ''' </summary>
    Public Function GetSchaftVolumen(ByVal Laenge_m As Single, ByVal dm_cm As Single) As Single Implements IfvaSchaftform.GetSchaftVolumen
        Dim s_m3 As Single

        Try
            s_m3 = dm_cm * dm_cm * Math.PI / 40000.0 * Laenge_m
        Catch ex As Exception
            s_m3 = 0
        End Try

        Return (s_m3)
    End Function

    ''' <summary>
    ''' Finds the section of smXK that contains hhrel and clamps hhrel into the knot range; the
    ''' first knot above hhrel, at index i, gives section i - 1. For 0.6 that knot is 0.7 at i = 4,
    ''' so the section is 3 (0.5 to 0.7). A negative hhrel gives section 1 with hhrel set to 0, and
    ''' hhrel &gt;= 1 gives section 5 with hhrel set to 1.
    ''' </summary>
    Private Sub SektionsIntervall(ByRef hhrel As Single, ByRef intervall As Integer)
        Dim i As Integer
        Dim x As Single

        For i = 1 To NHOE - 1
            If hhrel >= smXK(i) Then Continue For
            x = i - 1
            If i = 1 Then
                x = 1
                hhrel = 0
            End If
            intervall = x
            Exit Sub
        Next i
        intervall = NSEKTION - 1
        hhrel = smXK(NHOE - 1)
    End Sub

    ''' <summary>
    ''' Bark-on volume between AnfangsHoehe_m and EndHoehe_m, where z holds the end and bis the
    ''' running start, in sections of at most 2 m. FlagWaldRundung applies FnRund to each mid
    ''' diameter, and FlagLaengenZugabe skips 1 % of each section after it. Returns -1 when the stem
    ''' is not set.
    ''' </summary>
    Public Function GetSchaftVolSekTeilEfmmR(ByVal EndHoehe_m As Single, ByVal AnfangsHoehe_m As Single, ByVal FlagLaengenZugabe As Boolean, ByVal FlagWaldRundung As Boolean) As Single Implements IfvaSchaftform.GetSchaftVolSekTeilEfmmR
        Dim d, z, bis, stk, dqu As Single
        Dim neu As Boolean

        If FlagSetSchaft Then
            smHurel = 1 - Schaft.H1_m / Schaft.Hoehe_m

            neu = True
            z = EndHoehe_m

            stk = 0
            bis = AnfangsHoehe_m

            ' If AnfangsHoehe_m is at or above EndHoehe_m, the loop does not run and 0 is
            ' returned.
            Do While bis < z
                d = z - bis
                If (d > SEKTIONSLAENGE) Then
                    d = SEKTIONSLAENGE
                End If

                Call KuWert(neu, bis + d * 0.5, dqu)
                If FlagWaldRundung Then dqu = FnRund(dqu)

                stk = stk + dqu * dqu * Math.PI / 40000.0 * d
                bis = bis + d
                If FlagLaengenZugabe Then bis = bis + d * 0.01
            Loop

            GetSchaftVolSekTeilEfmmR = stk
        Else
            Return (-1)
        End If
    End Function

    ''' <summary>
    ''' Bark-free part volume. Each mid diameter passes through Rinde.DuOhneRinde_cm for
    ''' BaCodeRinde, and an exception there stops the loop with -1.
    ''' </summary>
    Public Function GetSchaftVolSekTeilEfmoR(ByVal BaCodeRinde As Integer, ByVal EndHoehe_m As Single, ByVal AnfangsHoehe_m As Single, ByVal FlagLaengenZugabe As Boolean, ByVal FlagWaldRundung As Boolean) As Single Implements IfvaSchaftform.GetSchaftVolSekTeilEfmoR
        Dim dufu, duohne, z, bis, stk, hoehe As Single
        Dim neu As Boolean

        GetSchaftVolSekTeilEfmoR = (-1)
        If FlagSetSchaft Then
            smHurel = 1 - Schaft.H1_m / Schaft.Hoehe_m
            neu = True

            z = EndHoehe_m

            stk = 0
            bis = AnfangsHoehe_m

            Do While bis < z
                hoehe = z - bis
                If (hoehe > SEKTIONSLAENGE) Then
                    hoehe = SEKTIONSLAENGE
                End If

                Call KuWert(neu, bis + hoehe * 0.5, dufu)
                Try
                    Dim Rinde As New Rinde
                    duohne = Rinde.DuOhneRinde_cm(BaCodeRinde, Schaft.Hoehe_m, bis + hoehe * 0.5, dufu)
                    If FlagWaldRundung Then duohne = FnRund(duohne)

                    stk = stk + duohne * duohne * Math.PI / 40000.0 * hoehe
                    bis = bis + hoehe
                    If FlagLaengenZugabe Then bis = bis + hoehe * 0.01
                Catch ex As Exception
                    stk = -1
                    Exit Do
                End Try
            Loop

            GetSchaftVolSekTeilEfmoR = stk
        End If
    End Function

    ''' <summary>
    ''' Loads every coefficient table into the instance arrays. SchaftInitalisierung and
    ''' SetSchaftAlt call it on each initialisation, so the tables hold the same values each time.
    ''' </summary>
    Private Sub DataBlockSchaft()
        ' Relative-height knots used by FnDrel and SektionsIntervall, rising from the tip (0) to
        ' the ground (1).
        smXK(1) = 0
        smXK(2) = 0.3
        smXK(3) = 0.5
        smXK(4) = 0.7
        smXK(5) = 0.9
        smXK(6) = 1
        '///////////
        smAb(1, 1, 1, 1) = -0.0663092
        smAb(1, 1, 1, 2) = -0.0503199
        smAb(1, 1, 1, 3) = 0.0663092
        smAb(1, 1, 1, 4) = -0.0221933
        ' Section 2 starts where section 1 ends: -0.0626495 - 0.00986368 equals -0.0503199 -
        ' 0.0221933, both -0.0725132. Each section's a3 also reappears as the a2 of the next.
        smAb(1, 1, 2, 1) = -0.0626495
        smAb(1, 1, 2, 2) = -0.125967
        smAb(1, 1, 2, 3) = -0.00986368
        smAb(1, 1, 2, 4) = 0.0247511
        smAb(1, 1, 3, 1) = -0.125967
        smAb(1, 1, 3, 2) = -0.0407789
        smAb(1, 1, 3, 3) = 0.0247511
        smAb(1, 1, 3, 4) = 0.0407789
        smAb(1, 1, 4, 1) = -0.0407789
        smAb(1, 1, 4, 2) = 0.289083
        smAb(1, 1, 4, 3) = 0.0407789
        smAb(1, 1, 4, 4) = 0.215608
        smAb(1, 1, 5, 1) = 0.450789
        smAb(1, 1, 5, 2) = 1.10084
        smAb(1, 1, 5, 3) = 0.053902
        smAb(1, 1, 5, 4) = 1.73959
        smAb(1, 2, 1, 1) = 0.0114868
        smAb(1, 2, 1, 2) = 0.000461916
        smAb(1, 2, 1, 3) = -0.0114868
        smAb(1, 2, 1, 4) = 0.00191777
        smAb(1, 2, 2, 1) = 0.00152734
        smAb(1, 2, 2, 2) = 0.000569999
        smAb(1, 2, 2, 3) = 0.000852343
        smAb(1, 2, 2, 4) = -7.41014E-06
        smAb(1, 2, 3, 1) = 0.000569999
        smAb(1, 2, 3, 2) = -0.000431807
        smAb(1, 2, 3, 3) = -7.41014E-06
        smAb(1, 2, 3, 4) = 0.000431807
        smAb(1, 2, 4, 1) = -0.000431807
        smAb(1, 2, 4, 2) = 0.00115723
        smAb(1, 2, 4, 3) = 0.000431807
        smAb(1, 2, 4, 4) = -0.0014452
        smAb(1, 2, 5, 1) = 0.000073333
        smAb(1, 2, 5, 2) = -0.00238384
        smAb(1, 2, 5, 3) = -0.000361299
        smAb(1, 2, 5, 4) = 0.00960332
        smAb(1, 3, 1, 1) = -0.00885276
        smAb(1, 3, 1, 2) = 0.00010154
        smAb(1, 3, 1, 3) = 0.00885276
        smAb(1, 3, 1, 4) = -0.00157632
        smAb(1, 3, 2, 1) = -0.000774196
        smAb(1, 3, 2, 2) = -5.90717E-05
        smAb(1, 3, 2, 3) = -0.000700588
        smAb(1, 3, 2, 4) = -0.0000765393
        smAb(1, 3, 3, 1) = -5.90717E-05
        smAb(1, 3, 3, 2) = 0.000196816
        smAb(1, 3, 3, 3) = -0.0000765393
        smAb(1, 3, 3, 4) = -0.000196816
        smAb(1, 3, 4, 1) = 0.000196816
        smAb(1, 3, 4, 2) = -0.000728193
        smAb(1, 3, 4, 3) = -0.000196816
        smAb(1, 3, 4, 4) = 0.000270672
        smAb(1, 3, 5, 1) = -0.000525189
        smAb(1, 3, 5, 2) = -0.000378682
        smAb(1, 3, 5, 3) = 0.000067668
        smAb(1, 3, 5, 4) = 0.00354782
        ' These regressor 4 coefficients multiply the Q03 value that FnDrel receives as dm_cm.
        smAb(1, 4, 1, 1) = 0.152552
        smAb(1, 4, 1, 2) = 0.726242
        smAb(1, 4, 1, 3) = -0.152552
        smAb(1, 4, 1, 4) = -0.0262736
        smAb(1, 4, 2, 1) = 0.711645
        smAb(1, 4, 2, 2) = 1.00653
        smAb(1, 4, 2, 3) = -0.0116772
        smAb(1, 4, 2, 4) = -0.0401196
        smAb(1, 4, 3, 1) = 1.00653
        smAb(1, 4, 3, 2) = 1.06069
        smAb(1, 4, 3, 3) = -0.0401196
        smAb(1, 4, 3, 4) = -0.0606896
        smAb(1, 4, 4, 1) = 1.06069
        smAb(1, 4, 4, 2) = 0.750715
        smAb(1, 4, 4, 3) = -0.0606896
        smAb(1, 4, 4, 4) = -0.20783
        smAb(1, 4, 5, 1) = 0.594842
        smAb(1, 4, 5, 2) = -0.0277629
        smAb(1, 4, 5, 3) = -0.0519576
        smAb(1, 4, 5, 4) = -2.21636
        '
        '///////////
        smAb(2, 1, 1, 1) = -0.272913
        smAb(2, 1, 1, 2) = -0.0535819
        smAb(2, 1, 1, 3) = 0.272913
        smAb(2, 1, 1, 4) = -0.0554505
        smAb(2, 1, 2, 1) = -0.0843877
        smAb(2, 1, 2, 2) = -0.123002
        smAb(2, 1, 2, 3) = -0.0246447
        smAb(2, 1, 2, 4) = 0.0150921
        smAb(2, 1, 3, 1) = -0.123002
        smAb(2, 1, 3, 2) = -0.0710641
        smAb(2, 1, 3, 3) = 0.0150921
        smAb(2, 1, 3, 4) = 0.0710641
        smAb(2, 1, 4, 1) = -0.0710641
        smAb(2, 1, 4, 2) = 0.407259
        smAb(2, 1, 4, 3) = 0.0710641
        smAb(2, 1, 4, 4) = 0.21501
        smAb(2, 1, 5, 1) = 0.568516
        smAb(2, 1, 5, 2) = 1.29145
        smAb(2, 1, 5, 3) = 0.0537524
        smAb(2, 1, 5, 4) = 0.506389
        smAb(2, 2, 1, 1) = 0.0129034
        smAb(2, 2, 1, 2) = 0.00714102
        smAb(2, 2, 1, 3) = -0.0129034
        smAb(2, 2, 1, 4) = -0.000146077
        smAb(2, 2, 2, 1) = 0.00705986
        smAb(2, 2, 2, 2) = 0.00273133
        smAb(2, 2, 2, 3) = -0.0000649231
        smAb(2, 2, 2, 4) = 0.000129084
        smAb(2, 2, 3, 1) = 0.00273133
        smAb(2, 2, 3, 2) = -0.000822691
        smAb(2, 2, 3, 3) = 0.000129084
        smAb(2, 2, 3, 4) = 0.000822691
        smAb(2, 2, 4, 1) = -0.000822691
        smAb(2, 2, 4, 2) = 0.000559431
        smAb(2, 2, 4, 3) = 0.000822691
        smAb(2, 2, 4, 4) = -0.000449196
        smAb(2, 2, 5, 1) = 0.000222534
        smAb(2, 2, 5, 2) = -0.0000970964
        smAb(2, 2, 5, 3) = -0.000112299
        smAb(2, 2, 5, 4) = -0.00038945
        smAb(2, 3, 1, 1) = -0.00597541
        smAb(2, 3, 1, 2) = -0.00245982
        smAb(2, 3, 1, 3) = 0.00597541
        smAb(2, 3, 1, 4) = -0.000154806
        smAb(2, 3, 2, 1) = -0.00254582
        smAb(2, 3, 2, 2) = -0.000718117
        smAb(2, 3, 2, 3) = -0.0000688026
        smAb(2, 3, 2, 4) = -0.000118285
        smAb(2, 3, 3, 1) = -0.000718117
        smAb(2, 3, 3, 2) = 0.000399879
        smAb(2, 3, 3, 3) = -0.000118285
        smAb(2, 3, 3, 4) = -0.000399879
        smAb(2, 3, 4, 1) = 0.000399879
        smAb(2, 3, 4, 2) = -0.0008814
        smAb(2, 3, 4, 3) = -0.000399879
        smAb(2, 3, 4, 4) = 0.000126996
        smAb(2, 3, 5, 1) = -0.000786153
        smAb(2, 3, 5, 2) = -0.00114105
        smAb(2, 3, 5, 3) = 0.000031749
        smAb(2, 3, 5, 4) = 0.00767707
        smAb(2, 4, 1, 1) = 0.363365
        smAb(2, 4, 1, 2) = 0.691837
        smAb(2, 4, 1, 3) = -0.363365
        smAb(2, 4, 1, 4) = 0.0207776
        smAb(2, 4, 2, 1) = 0.703381
        smAb(2, 4, 2, 2) = 0.991621
        smAb(2, 4, 2, 3) = 0.00923447
        smAb(2, 4, 2, 4) = -0.0312238
        smAb(2, 4, 3, 1) = 0.991621
        smAb(2, 4, 3, 2) = 1.09252
        smAb(2, 4, 3, 3) = -0.0312238
        smAb(2, 4, 3, 4) = -0.0925185
        smAb(2, 4, 4, 1) = 1.09252
        smAb(2, 4, 4, 2) = 0.638305
        smAb(2, 4, 4, 3) = -0.0925185
        smAb(2, 4, 4, 4) = -0.229105
        smAb(2, 4, 5, 1) = 0.466476
        smAb(2, 4, 5, 2) = -0.276117
        smAb(2, 4, 5, 3) = -0.0572764
        smAb(2, 4, 5, 4) = -0.70416

        '/////////////
        smAb(3, 1, 1, 1) = 0.0916011
        smAb(3, 1, 1, 2) = 0.0267276
        smAb(3, 1, 1, 3) = -0.0916011
        smAb(3, 1, 1, 4) = -0.0245526
        smAb(3, 1, 2, 1) = 0.0130873
        smAb(3, 1, 2, 2) = -0.112004
        smAb(3, 1, 2, 3) = -0.0109123
        smAb(3, 1, 2, 4) = 0.0248836
        smAb(3, 1, 3, 1) = -0.112004
        smAb(3, 1, 3, 2) = -0.0877935
        smAb(3, 1, 3, 3) = 0.0248836
        smAb(3, 1, 3, 4) = 0.0877935
        smAb(3, 1, 4, 1) = -0.0877935
        smAb(3, 1, 4, 2) = 0.463178
        smAb(3, 1, 4, 3) = 0.0877935
        smAb(3, 1, 4, 4) = 0.159385
        smAb(3, 1, 5, 1) = 0.582717
        smAb(3, 1, 5, 2) = 1.21682
        smAb(3, 1, 5, 3) = 0.0398463
        smAb(3, 1, 5, 4) = 0.76201
        smAb(3, 2, 1, 1) = 0.00899184
        smAb(3, 2, 1, 2) = 0.00449597
        smAb(3, 2, 1, 3) = -0.00899184
        smAb(3, 2, 1, 4) = -0.000369141
        smAb(3, 2, 2, 1) = 0.00429089
        smAb(3, 2, 2, 2) = 0.0000631694
        smAb(3, 2, 2, 3) = -0.000164063
        smAb(3, 2, 2, 4) = 0.000693708
        smAb(3, 2, 3, 1) = 0.0000631694
        smAb(3, 2, 3, 2) = -0.00000230363
        smAb(3, 2, 3, 3) = 0.000693708
        smAb(3, 2, 3, 4) = 0.00000230363
        smAb(3, 2, 4, 1) = -0.00000230363
        smAb(3, 2, 4, 2) = -0.0000539549
        smAb(3, 2, 4, 3) = 0.00000230363
        smAb(3, 2, 4, 4) = 0.0000233716
        smAb(3, 2, 5, 1) = -0.0000364262
        smAb(3, 2, 5, 2) = -0.00000966559
        smAb(3, 2, 5, 3) = 0.00000584291
        smAb(3, 2, 5, 4) = 0.000178525
        smAb(3, 3, 1, 1) = -0.00582458
        smAb(3, 3, 1, 2) = -0.0026485
        smAb(3, 3, 1, 3) = 0.00582458
        smAb(3, 3, 1, 4) = 0.000186921
        smAb(3, 3, 2, 1) = -0.00254465
        smAb(3, 3, 2, 2) = 0.000195809
        smAb(3, 3, 2, 3) = 0.0000830762
        smAb(3, 3, 2, 4) = -0.000499295
        smAb(3, 3, 3, 1) = 0.000195809
        smAb(3, 3, 3, 2) = -0.0000595029
        smAb(3, 3, 3, 3) = -0.000499295
        smAb(3, 3, 3, 4) = 0.0000595029
        smAb(3, 3, 4, 1) = -0.0000595029
        smAb(3, 3, 4, 2) = 0.0000422024
        smAb(3, 3, 4, 3) = 0.0000595029
        smAb(3, 3, 4, 4) = 0.0000206368
        smAb(3, 3, 5, 1) = 0.00005768
        smAb(3, 3, 5, 2) = 0.000154965
        smAb(3, 3, 5, 3) = 0.00000515921
        smAb(3, 3, 5, 4) = -0.000855741
        smAb(3, 4, 1, 1) = -0.187996
        smAb(3, 4, 1, 2) = 0.547549
        smAb(3, 4, 1, 3) = 0.187996
        smAb(3, 4, 1, 4) = -0.0136054
        smAb(3, 4, 2, 1) = 0.539991
        smAb(3, 4, 2, 2) = 0.985003
        smAb(3, 4, 2, 3) = -0.00604687
        smAb(3, 4, 2, 4) = -0.0529516
        smAb(3, 4, 3, 1) = 0.985003
        smAb(3, 4, 3, 2) = 1.11231
        smAb(3, 4, 3, 3) = -0.0529516
        smAb(3, 4, 3, 4) = -0.112306
        smAb(3, 4, 4, 1) = 1.11231
        smAb(3, 4, 4, 2) = 0.565774
        smAb(3, 4, 4, 3) = -0.112306
        smAb(3, 4, 4, 4) = -0.183433
        smAb(3, 4, 5, 1) = 0.428199
        smAb(3, 4, 5, 2) = -0.25779
        smAb(3, 4, 5, 3) = -0.0458582
        smAb(3, 4, 5, 4) = -0.635779
        '/////////////
        smAb(4, 1, 1, 1) = -0.104056
        smAb(4, 1, 1, 2) = 0.0278676
        smAb(4, 1, 1, 3) = 0.104056
        smAb(4, 1, 1, 4) = -0.0561985
        smAb(4, 1, 2, 1) = -0.00335377
        smAb(4, 1, 2, 2) = -0.102733
        smAb(4, 1, 2, 3) = -0.0249771
        smAb(4, 1, 2, 4) = 0.0271358
        smAb(4, 1, 3, 1) = -0.102733
        smAb(4, 1, 3, 2) = -0.039298
        smAb(4, 1, 3, 3) = 0.0271358
        smAb(4, 1, 3, 4) = 0.039298
        smAb(4, 1, 4, 1) = -0.039298
        smAb(4, 1, 4, 2) = 0.259925
        smAb(4, 1, 4, 3) = 0.039298
        smAb(4, 1, 4, 4) = 0.317489
        smAb(4, 1, 5, 1) = 0.498042
        smAb(4, 1, 5, 2) = 1.362
        smAb(4, 1, 5, 3) = 0.0793722
        smAb(4, 1, 5, 4) = 0.480447
        smAb(4, 2, 1, 1) = 0.00818093
        smAb(4, 2, 1, 2) = 0.000343902
        smAb(4, 2, 1, 3) = -0.00818093
        smAb(4, 2, 1, 4) = 0.00132793
        smAb(4, 2, 2, 1) = 0.00108164
        smAb(4, 2, 2, 2) = 0.000283377
        smAb(4, 2, 2, 3) = 0.00059019
        smAb(4, 2, 2, 4) = 0.0000686929
        smAb(4, 2, 3, 1) = 0.000283377
        smAb(4, 2, 3, 2) = -0.000102728
        smAb(4, 2, 3, 3) = 0.0000686929
        smAb(4, 2, 3, 4) = 0.000102728
        smAb(4, 2, 4, 1) = -0.000102728
        smAb(4, 2, 4, 2) = 0.000127535
        smAb(4, 2, 4, 3) = 0.000102728
        smAb(4, 2, 4, 4) = -0.00176758
        smAb(4, 2, 5, 1) = -0.00119815
        smAb(4, 2, 5, 2) = -0.00506009
        smAb(4, 2, 5, 3) = -0.000441896
        smAb(4, 2, 5, 4) = 0.0254749
        smAb(4, 3, 1, 1) = -0.00403881
        smAb(4, 3, 1, 2) = -0.000332653
        smAb(4, 3, 1, 3) = 0.00403881
        smAb(4, 3, 1, 4) = -0.000603638
        smAb(4, 3, 2, 1) = -0.000668007
        smAb(4, 3, 2, 2) = -0.00020936
        smAb(4, 3, 2, 3) = -0.000268283
        smAb(4, 3, 2, 4) = -0.0000463799
        smAb(4, 3, 3, 1) = -0.00020936
        smAb(4, 3, 3, 2) = -0.0000289915
        smAb(4, 3, 3, 3) = -0.0000463799
        smAb(4, 3, 3, 4) = 0.0000289915
        smAb(4, 3, 4, 1) = -0.0000289915
        smAb(4, 3, 4, 2) = 0.000325326
        smAb(4, 3, 4, 3) = 0.0000289915
        smAb(4, 3, 4, 4) = -0.0000117108
        smAb(4, 3, 5, 1) = 0.000316543
        smAb(4, 3, 5, 2) = 0.000467352
        smAb(4, 3, 5, 3) = -0.00000292769
        smAb(4, 3, 5, 4) = -0.00313265
        smAb(4, 4, 1, 1) = 0.188379
        smAb(4, 4, 1, 2) = 0.67319
        smAb(4, 4, 1, 3) = -0.188379
        smAb(4, 4, 1, 4) = 0.000435361
        smAb(4, 4, 2, 1) = 0.673432
        smAb(4, 4, 2, 2) = 0.998091
        smAb(4, 4, 2, 3) = 0.000193494
        smAb(4, 4, 2, 4) = -0.045482
        smAb(4, 4, 3, 1) = 0.998091
        smAb(4, 4, 3, 2) = 1.04986
        smAb(4, 4, 3, 3) = -0.045482
        smAb(4, 4, 3, 4) = -0.0498577
        smAb(4, 4, 4, 1) = 1.04986
        smAb(4, 4, 4, 2) = 0.802479
        smAb(4, 4, 4, 3) = -0.0498577
        smAb(4, 4, 4, 4) = -0.320644
        smAb(4, 4, 5, 1) = 0.561996
        smAb(4, 4, 5, 2) = -0.283143
        smAb(4, 4, 5, 3) = -0.080161
        smAb(4, 4, 5, 4) = -1.03525

        '/////////////
        smAb(5, 1, 1, 1) = -0.142477
        smAb(5, 1, 1, 2) = 0.13068
        smAb(5, 1, 1, 3) = 0.142477
        smAb(5, 1, 1, 4) = -0.0994457
        smAb(5, 1, 2, 1) = 0.0754323
        smAb(5, 1, 2, 2) = -0.0739485
        smAb(5, 1, 2, 3) = -0.0441981
        smAb(5, 1, 2, 4) = 0.0272001
        smAb(5, 1, 3, 1) = -0.0739485
        smAb(5, 1, 3, 2) = -0.060129
        smAb(5, 1, 3, 3) = 0.0272001
        smAb(5, 1, 3, 4) = 0.060129
        smAb(5, 1, 4, 1) = -0.060129
        smAb(5, 1, 4, 2) = 0.314464
        smAb(5, 1, 4, 3) = 0.060129
        smAb(5, 1, 4, 4) = 0.254681
        smAb(5, 1, 5, 1) = 0.505475
        smAb(5, 1, 5, 2) = 1.2658
        smAb(5, 1, 5, 3) = 0.0636702
        smAb(5, 1, 5, 4) = 0.851216
        smAb(5, 2, 1, 1) = 0.00951228
        smAb(5, 2, 1, 2) = 0.00212846
        smAb(5, 2, 1, 3) = -0.00951228
        smAb(5, 2, 1, 4) = 0.000963436
        smAb(5, 2, 2, 1) = 0.0026637
        smAb(5, 2, 2, 2) = 0.000952612
        smAb(5, 2, 2, 3) = 0.000428194
        smAb(5, 2, 2, 4) = 0.000054057
        smAb(5, 2, 3, 1) = 0.000952612
        smAb(5, 2, 3, 2) = -0.000434139
        smAb(5, 2, 3, 3) = 0.000054057
        smAb(5, 2, 3, 4) = 0.000434139
        smAb(5, 2, 4, 1) = -0.000434139
        smAb(5, 2, 4, 2) = 0.000783942
        smAb(5, 2, 4, 3) = 0.000434139
        smAb(5, 2, 4, 4) = -0.00111104
        smAb(5, 2, 5, 1) = -0.0000493394
        smAb(5, 2, 5, 2) = -0.00194014
        smAb(5, 2, 5, 3) = -0.000277761
        smAb(5, 2, 5, 4) = 0.0082357
        smAb(5, 3, 1, 1) = -0.00556938
        smAb(5, 3, 1, 2) = -0.00121968
        smAb(5, 3, 1, 3) = 0.00556938
        smAb(5, 3, 1, 4) = -0.000539264
        smAb(5, 3, 2, 1) = -0.00151927
        smAb(5, 3, 2, 2) = -0.000417015
        smAb(5, 3, 2, 3) = -0.000239673
        smAb(5, 3, 2, 4) = -0.0000751449
        smAb(5, 3, 3, 1) = -0.000417015
        smAb(5, 3, 3, 2) = 0.000234369
        smAb(5, 3, 3, 3) = -0.0000751449
        smAb(5, 3, 3, 4) = -0.000234369
        smAb(5, 3, 4, 1) = 0.000234369
        smAb(5, 3, 4, 2) = -0.000520462
        smAb(5, 3, 4, 3) = -0.000234369
        smAb(5, 3, 4, 4) = -0.0000758713
        smAb(5, 3, 5, 1) = -0.000577366
        smAb(5, 3, 5, 2) = -0.00112549
        smAb(5, 3, 5, 3) = -0.0000189678
        smAb(5, 3, 5, 4) = 0.0068304
        smAb(5, 4, 1, 1) = 0.200393
        smAb(5, 4, 1, 2) = 0.491092
        smAb(5, 4, 1, 3) = -0.200393
        smAb(5, 4, 1, 4) = 0.0650944
        smAb(5, 4, 2, 1) = 0.527256
        smAb(5, 4, 2, 2) = 0.938037
        smAb(5, 4, 2, 3) = 0.0289308
        smAb(5, 4, 2, 4) = -0.0445546
        smAb(5, 4, 3, 1) = 0.938037
        smAb(5, 4, 3, 2) = 1.08149
        smAb(5, 4, 3, 3) = -0.0445546
        smAb(5, 4, 3, 4) = -0.0814898
        smAb(5, 4, 4, 1) = 1.08149
        smAb(5, 4, 4, 2) = 0.736004
        smAb(5, 4, 4, 3) = -0.0814898
        smAb(5, 4, 4, 4) = -0.258429
        smAb(5, 4, 5, 1) = 0.542182
        smAb(5, 4, 5, 2) = -0.212027
        smAb(5, 4, 5, 3) = -0.0646074
        smAb(5, 4, 5, 4) = -1.25601
        '
        '  Eiche
        '///////////
        smAb(6, 1, 1, 1) = -0.188531
        smAb(6, 1, 1, 2) = -0.0574869
        smAb(6, 1, 1, 3) = 0.188531
        smAb(6, 1, 1, 4) = -0.0221598
        smAb(6, 1, 2, 1) = -0.069798
        smAb(6, 1, 2, 2) = -0.0563012
        smAb(6, 1, 2, 3) = -0.00984882
        smAb(6, 1, 2, 4) = -0.00811468
        smAb(6, 1, 3, 1) = -0.0563012
        smAb(6, 1, 3, 2) = -0.0914926
        smAb(6, 1, 3, 3) = -0.00811468
        smAb(6, 1, 3, 4) = 0.0914926
        smAb(6, 1, 4, 1) = -0.0914926
        smAb(6, 1, 4, 2) = 0.422272
        smAb(6, 1, 4, 3) = 0.0914926
        smAb(6, 1, 4, 4) = 0.211683
        smAb(6, 1, 5, 1) = 0.581034
        smAb(6, 1, 5, 2) = 1.3142
        smAb(6, 1, 5, 3) = 0.0529207
        smAb(6, 1, 5, 4) = 0.366134
        smAb(6, 2, 1, 1) = 0.00149121
        smAb(6, 2, 1, 2) = 0.000837835
        smAb(6, 2, 1, 3) = -0.00149121
        smAb(6, 2, 1, 4) = -0.0000556769
        smAb(6, 2, 2, 1) = 0.000806903
        smAb(6, 2, 2, 2) = 0.000185733
        smAb(6, 2, 2, 3) = -0.0000247453
        smAb(6, 2, 2, 4) = 0.0000212077
        smAb(6, 2, 3, 1) = 0.000185733
        smAb(6, 2, 3, 2) = -0.00030819
        smAb(6, 2, 3, 3) = 0.0000212077
        smAb(6, 2, 3, 4) = 0.00030819
        smAb(6, 2, 4, 1) = -0.00030819
        smAb(6, 2, 4, 2) = 0.00104703
        smAb(6, 2, 4, 3) = 0.00030819
        smAb(6, 2, 4, 4) = -0.000885825
        smAb(6, 2, 5, 1) = 0.00038266
        smAb(6, 2, 5, 2) = -0.000932838
        smAb(6, 2, 5, 3) = -0.000221456
        smAb(6, 2, 5, 4) = 0.00242217
        smAb(6, 3, 1, 1) = 0.00233504
        smAb(6, 3, 1, 2) = 0.00386838
        smAb(6, 3, 1, 3) = -0.00233504
        smAb(6, 3, 1, 4) = -0.000907703
        smAb(6, 3, 2, 1) = 0.0033641
        smAb(6, 3, 2, 2) = 0.00136064
        smAb(6, 3, 2, 3) = -0.000403424
        smAb(6, 3, 2, 4) = 0.0000903357
        smAb(6, 3, 3, 1) = 0.00136064
        smAb(6, 3, 3, 2) = -0.000100794
        smAb(6, 3, 3, 3) = 0.0000903357
        smAb(6, 3, 3, 4) = 0.000100794
        smAb(6, 3, 4, 1) = -0.000100794
        smAb(6, 3, 4, 2) = -0.000957468
        smAb(6, 3, 4, 3) = 0.000100794
        smAb(6, 3, 4, 4) = 0.000405613
        smAb(6, 3, 5, 1) = -0.000653258
        smAb(6, 3, 5, 2) = -0.000168966
        smAb(6, 3, 5, 3) = 0.000101403
        smAb(6, 3, 5, 4) = 0.00318749
        smAb(6, 4, 1, 1) = 0.207604
        smAb(6, 4, 1, 2) = 0.61787
        smAb(6, 4, 1, 3) = -0.207604
        smAb(6, 4, 1, 4) = 0.000627061
        smAb(6, 4, 2, 1) = 0.618218
        smAb(6, 4, 2, 2) = 0.893818
        smAb(6, 4, 2, 3) = 0.000278694
        smAb(6, 4, 2, 4) = -0.0075249
        smAb(6, 4, 3, 1) = 0.893818
        smAb(6, 4, 3, 2) = 1.12427
        smAb(6, 4, 3, 3) = -0.0075249
        smAb(6, 4, 3, 4) = -0.12427
        smAb(6, 4, 4, 1) = 1.12427
        smAb(6, 4, 4, 2) = 0.609103
        smAb(6, 4, 4, 3) = -0.12427
        smAb(6, 4, 4, 4) = -0.220643
        smAb(6, 4, 5, 1) = 0.443621
        smAb(6, 4, 5, 2) = -0.31041
        smAb(6, 4, 5, 3) = -0.0551609
        smAb(6, 4, 5, 4) = -0.477682
        '
        '  Buche
        '///////////
        smAb(7, 1, 1, 1) = -0.172467
        smAb(7, 1, 1, 2) = -0.00510311
        smAb(7, 1, 1, 3) = 0.172467
        smAb(7, 1, 1, 4) = -0.0372934
        smAb(7, 1, 2, 1) = -0.0258217
        smAb(7, 1, 2, 2) = -0.0385571
        smAb(7, 1, 2, 3) = -0.0165749
        smAb(7, 1, 2, 4) = -0.00715138
        smAb(7, 1, 3, 1) = -0.0385571
        smAb(7, 1, 3, 2) = -0.0942007
        smAb(7, 1, 3, 3) = -0.00715138
        smAb(7, 1, 3, 4) = 0.0942007
        smAb(7, 1, 4, 1) = -0.0942007
        smAb(7, 1, 4, 2) = 0.41536
        smAb(7, 1, 4, 3) = 0.0942006
        smAb(7, 1, 4, 4) = 0.229863
        smAb(7, 1, 5, 1) = 0.587757
        smAb(7, 1, 5, 2) = 1.35973
        smAb(7, 1, 5, 3) = 0.0574658
        smAb(7, 1, 5, 4) = 0.152587
        smAb(7, 2, 1, 1) = 0.000565412
        smAb(7, 2, 1, 2) = 0.00108904
        smAb(7, 2, 1, 3) = -0.000565412
        smAb(7, 2, 1, 4) = -0.000270753
        smAb(7, 2, 2, 1) = 0.000938617
        smAb(7, 2, 2, 2) = 0.00038519
        smAb(7, 2, 2, 3) = -0.000120335
        smAb(7, 2, 2, 4) = -0.0000179621
        smAb(7, 2, 3, 1) = 0.00038519
        smAb(7, 2, 3, 2) = -0.00027601
        smAb(7, 2, 3, 3) = -0.0000179621
        smAb(7, 2, 3, 4) = 0.00027601
        smAb(7, 2, 4, 1) = -0.00027601
        smAb(7, 2, 4, 2) = 0.00071885
        smAb(7, 2, 4, 3) = 0.00027601
        smAb(7, 2, 4, 4) = -0.000964489
        smAb(7, 2, 5, 1) = -0.00000451681
        smAb(7, 2, 5, 2) = -0.00167719
        smAb(7, 2, 5, 3) = -0.000241122
        smAb(7, 2, 5, 4) = 0.00696794
        smAb(7, 3, 1, 1) = 0.00320367
        smAb(7, 3, 1, 2) = 0.00317107
        smAb(7, 3, 1, 3) = -0.00320367
        smAb(7, 3, 1, 4) = -0.000600605
        smAb(7, 3, 2, 1) = 0.0028374
        smAb(7, 3, 2, 2) = 0.000813647
        smAb(7, 3, 2, 3) = -0.000266936
        smAb(7, 3, 2, 4) = 0.000199659
        smAb(7, 3, 3, 1) = 0.000813647
        smAb(7, 3, 3, 2) = -0.0000121489
        smAb(7, 3, 3, 3) = 0.000199659
        smAb(7, 3, 3, 4) = 0.0000121489
        smAb(7, 3, 4, 1) = -0.0000121489
        smAb(7, 3, 4, 2) = -0.000765051
        smAb(7, 3, 4, 3) = 0.0000121489
        smAb(7, 3, 4, 4) = 0.000252746
        smAb(7, 3, 5, 1) = -0.000575492
        smAb(7, 3, 5, 2) = -0.000383263
        smAb(7, 3, 5, 3) = 0.0000631866
        smAb(7, 3, 5, 4) = 0.00377183
        smAb(7, 4, 1, 1) = 0.216229
        smAb(7, 4, 1, 2) = 0.592582
        smAb(7, 4, 1, 3) = -0.216229
        smAb(7, 4, 1, 4) = 0.0122861
        smAb(7, 4, 2, 1) = 0.599407
        smAb(7, 4, 2, 2) = 0.891263
        smAb(7, 4, 2, 3) = 0.00546049
        smAb(7, 4, 2, 4) = -0.00995866
        smAb(7, 4, 3, 1) = 0.891263
        smAb(7, 4, 3, 2) = 1.12337
        smAb(7, 4, 3, 3) = -0.00995866
        smAb(7, 4, 3, 4) = -0.123367
        smAb(7, 4, 4, 1) = 1.12337
        smAb(7, 4, 4, 2) = 0.615269
        smAb(7, 4, 4, 3) = -0.123367
        smAb(7, 4, 4, 4) = -0.233533
        smAb(7, 4, 5, 1) = 0.44012
        smAb(7, 4, 5, 2) = -0.339378
        smAb(7, 4, 5, 3) = -0.0583832
        smAb(7, 4, 5, 4) = -0.344582
        '
        '  Esche
        '///////////
        smAb(8, 1, 1, 1) = -0.12915
        smAb(8, 1, 1, 2) = 0.00260865
        smAb(8, 1, 1, 3) = 0.12915
        smAb(8, 1, 1, 4) = -0.0317103
        smAb(8, 1, 2, 1) = -0.0150082
        smAb(8, 1, 2, 2) = -0.0328701
        smAb(8, 1, 2, 3) = -0.0140935
        smAb(8, 1, 2, 4) = -0.00977679
        smAb(8, 1, 3, 1) = -0.0328701
        smAb(8, 1, 3, 2) = -0.109393
        smAb(8, 1, 3, 3) = -0.00977679
        smAb(8, 1, 3, 4) = 0.109393
        smAb(8, 1, 4, 1) = -0.109393
        smAb(8, 1, 4, 2) = 0.470441
        smAb(8, 1, 4, 3) = 0.109393
        smAb(8, 1, 4, 4) = 0.185881
        smAb(8, 1, 5, 1) = 0.609852
        smAb(8, 1, 5, 2) = 1.318
        smAb(8, 1, 5, 3) = 0.0464703
        smAb(8, 1, 5, 4) = 0.242118
        smAb(8, 2, 1, 1) = -0.000589486
        smAb(8, 2, 1, 2) = -0.00193826
        smAb(8, 2, 1, 3) = 0.000589486
        smAb(8, 2, 1, 4) = 0.000647802
        smAb(8, 2, 2, 1) = -0.00157837
        smAb(8, 2, 2, 2) = -0.000318212
        smAb(8, 2, 2, 3) = 0.000287912
        smAb(8, 2, 2, 4) = -0.000178726
        smAb(8, 2, 3, 1) = -0.000318212
        smAb(8, 2, 3, 2) = -0.000130412
        smAb(8, 2, 3, 3) = -0.000178726
        smAb(8, 2, 3, 4) = 0.000130413
        smAb(8, 2, 4, 1) = -0.000130412
        smAb(8, 2, 4, 2) = 0.000839862
        smAb(8, 2, 4, 3) = 0.000130413
        smAb(8, 2, 4, 4) = -0.000789992
        smAb(8, 2, 5, 1) = 0.000247368
        smAb(8, 2, 5, 2) = -0.00104498
        smAb(8, 2, 5, 3) = -0.000197498
        smAb(8, 2, 5, 4) = 0.00338793
        smAb(8, 3, 1, 1) = 0.00144288
        smAb(8, 3, 1, 2) = 0.0026064
        smAb(8, 3, 1, 3) = -0.00144288
        smAb(8, 3, 1, 4) = -0.000665381
        smAb(8, 3, 2, 1) = 0.00223674
        smAb(8, 3, 2, 2) = 0.000794479
        smAb(8, 3, 2, 3) = -0.000295725
        smAb(8, 3, 2, 4) = 0.000140658
        smAb(8, 3, 3, 1) = 0.000794479
        smAb(8, 3, 3, 2) = 0.000196169
        smAb(8, 3, 3, 3) = 0.000140658
        smAb(8, 3, 3, 4) = -0.000196169
        smAb(8, 3, 4, 1) = 0.000196169
        smAb(8, 3, 4, 2) = -0.00157916
        smAb(8, 3, 4, 3) = -0.000196169
        smAb(8, 3, 4, 4) = 0.000681781
        smAb(8, 3, 5, 1) = -0.00106782
        smAb(8, 3, 5, 2) = -0.000421477
        smAb(8, 3, 5, 3) = 0.000170445
        smAb(8, 3, 5, 4) = 0.00578675
        smAb(8, 4, 1, 1) = 0.202464
        smAb(8, 4, 1, 2) = 0.631965
        smAb(8, 4, 1, 3) = -0.202464
        smAb(8, 4, 1, 4) = -0.00644796
        smAb(8, 4, 2, 1) = 0.628383
        smAb(8, 4, 2, 2) = 0.893223
        smAb(8, 4, 2, 3) = -0.00286576
        smAb(8, 4, 2, 4) = -0.00363381
        smAb(8, 4, 3, 1) = 0.893223
        smAb(8, 4, 3, 2) = 1.13626
        smAb(8, 4, 3, 3) = -0.00363381
        smAb(8, 4, 3, 4) = -0.136261
        smAb(8, 4, 4, 1) = 1.13626
        smAb(8, 4, 4, 2) = 0.561734
        smAb(8, 4, 4, 3) = -0.136261
        smAb(8, 4, 4, 4) = -0.19154
        smAb(8, 4, 5, 1) = 0.41808
        smAb(8, 4, 5, 2) = -0.300148
        smAb(8, 4, 5, 3) = -0.0478849
        smAb(8, 4, 5, 4) = -0.423841
        '
        ' Andere Laubholzarten
        '///////////
        smAb(9, 1, 1, 1) = -0.0215608
        smAb(9, 1, 1, 2) = 0.2875889
        smAb(9, 1, 1, 3) = 0.0215608
        smAb(9, 1, 1, 4) = 0.003049126
        smAb(9, 1, 2, 1) = 0.2892829
        smAb(9, 1, 2, 2) = 0.5055464
        smAb(9, 1, 2, 3) = 0.001355167
        smAb(9, 1, 2, 4) = -0.004130031
        smAb(9, 1, 3, 1) = 0.5055464
        smAb(9, 1, 3, 2) = 0.6970298
        smAb(9, 1, 3, 3) = -0.004130031
        smAb(9, 1, 3, 4) = -0.009615033
        smAb(9, 1, 4, 1) = 0.6970298
        smAb(9, 1, 4, 2) = 0.830823
        smAb(9, 1, 4, 3) = -0.009615033
        smAb(9, 1, 4, 4) = 0.06941617
        smAb(9, 1, 5, 1) = 0.8828851
        smAb(9, 1, 5, 2) = 1.105968
        smAb(9, 1, 5, 3) = 0.01735405
        smAb(9, 1, 5, 4) = 0.02723274
        ' For species 9 the height, D005 and Q03 regressors are all zero, so its relative profile
        ' depends on relative height alone.
        smAb(9, 2, 1, 1) = 0
        smAb(9, 2, 1, 2) = 0
        smAb(9, 2, 1, 3) = 0
        smAb(9, 2, 1, 4) = 0
        smAb(9, 2, 2, 1) = 0
        smAb(9, 2, 2, 2) = 0
        smAb(9, 2, 2, 3) = 0
        smAb(9, 2, 2, 4) = 0
        smAb(9, 2, 3, 1) = 0
        smAb(9, 2, 3, 2) = 0
        smAb(9, 2, 3, 3) = 0
        smAb(9, 2, 3, 4) = 0
        smAb(9, 2, 4, 1) = 0
        smAb(9, 2, 4, 2) = 0
        smAb(9, 2, 4, 3) = 0
        smAb(9, 2, 4, 4) = 0
        smAb(9, 2, 5, 1) = 0
        smAb(9, 2, 5, 2) = 0
        smAb(9, 2, 5, 3) = 0
        smAb(9, 2, 5, 4) = 0
        smAb(9, 3, 1, 1) = 0
        smAb(9, 3, 1, 2) = 0
        smAb(9, 3, 1, 3) = 0
        smAb(9, 3, 1, 4) = 0
        smAb(9, 3, 2, 1) = 0
        smAb(9, 3, 2, 2) = 0
        smAb(9, 3, 2, 3) = 0
        smAb(9, 3, 2, 4) = 0
        smAb(9, 3, 3, 1) = 0
        smAb(9, 3, 3, 2) = 0
        smAb(9, 3, 3, 3) = 0
        smAb(9, 3, 3, 4) = 0
        smAb(9, 3, 4, 1) = 0
        smAb(9, 3, 4, 2) = 0
        smAb(9, 3, 4, 3) = 0
        smAb(9, 3, 4, 4) = 0
        smAb(9, 3, 5, 1) = 0
        smAb(9, 3, 5, 2) = 0
        smAb(9, 3, 5, 3) = 0
        smAb(9, 3, 5, 4) = 0
        smAb(9, 4, 1, 1) = 0
        smAb(9, 4, 1, 2) = 0
        smAb(9, 4, 1, 3) = 0
        smAb(9, 4, 1, 4) = 0
        smAb(9, 4, 2, 1) = 0
        smAb(9, 4, 2, 2) = 0
        smAb(9, 4, 2, 3) = 0
        smAb(9, 4, 2, 4) = 0
        smAb(9, 4, 3, 1) = 0
        smAb(9, 4, 3, 2) = 0
        smAb(9, 4, 3, 3) = 0
        smAb(9, 4, 3, 4) = 0
        smAb(9, 4, 4, 1) = 0
        smAb(9, 4, 4, 2) = 0
        smAb(9, 4, 4, 3) = 0
        smAb(9, 4, 4, 4) = 0
        smAb(9, 4, 5, 1) = 0
        smAb(9, 4, 5, 2) = 0
        smAb(9, 4, 5, 3) = 0
        smAb(9, 4, 5, 4) = 0

        ' Fichte Frdren ES Kfernutzung
        imNxk95a(1) = 5
        imNxk95a(2) = 5
        imNxk95a(3) = 2
        imNxk95a(4) = 2
        imNxk95a(5) = 5
        ' Species 6 has six intercept knots and so five sections. A count of 2 gives a single
        ' section from 0 to 60 m.
        imNxk95a(6) = 6
        imNxk95a(7) = 2
        imNxk95a(8) = 5
        '
        imNxk95b(1) = 5
        imNxk95b(2) = 5
        imNxk95b(3) = 5
        imNxk95b(4) = 5
        imNxk95b(5) = 5
        imNxk95b(6) = 5
        imNxk95b(7) = 5
        imNxk95b(8) = 5

        ' Spline Absolutglieder: Arrayposition 1  Fichte
        smXk95a(1, 1) = 0
        smXk95a(1, 2) = 10
        smXk95a(1, 3) = 25
        smXk95a(1, 4) = 40
        smXk95a(1, 5) = 60
        ' Spline Absolutglieder: Arrayposition 1  Fichte
        smXk95a(1, 1) = 0
        smXk95b(1, 2) = 10
        smXk95b(1, 3) = 25
        smXk95b(1, 4) = 40
        smXk95b(1, 5) = 60
        ' Spline Absolutglieder: Arrayposition 2  Fichte
        smXk95a(2, 1) = 0
        smXk95a(2, 2) = 10
        smXk95a(2, 3) = 25
        smXk95a(2, 4) = 40
        smXk95a(2, 5) = 60
        ' Spline Absolutglieder: Arrayposition 2  Fichte
        smXk95a(2, 1) = 0
        smXk95b(2, 2) = 10
        smXk95b(2, 3) = 25
        smXk95b(2, 4) = 40
        smXk95b(2, 5) = 60

        ' Spline Absolutglieder: Arrayposition 3  Frdre
        smXk95a(3, 1) = 0
        smXk95a(3, 2) = 60
        ' Spline Absolutglieder: Arrayposition 3  Frdre
        smXk95a(3, 1) = 0
        smXk95b(3, 2) = 10
        smXk95b(3, 3) = 25
        smXk95b(3, 4) = 40
        smXk95b(3, 5) = 60
        ' Spline Absolutglieder: Arrayposition 4  Frdre
        smXk95a(4, 1) = 0
        smXk95a(4, 2) = 60
        ' Spline Absolutglieder: Arrayposition 4  Frdre
        smXk95a(4, 1) = 0
        smXk95b(4, 2) = 10
        smXk95b(4, 3) = 30
        smXk95b(4, 4) = 40
        smXk95b(4, 5) = 60

        ' Spline Absolutglieder: Arrayposition 5  Eiche
        smXk95a(5, 1) = 0
        smXk95a(5, 2) = 10
        smXk95a(5, 3) = 25
        smXk95a(5, 4) = 40
        smXk95a(5, 5) = 60
        ' Spline Absolutglieder: Arrayposition 5  Eiche
        smXk95a(5, 1) = 0
        smXk95b(5, 2) = 10
        smXk95b(5, 3) = 25
        smXk95b(5, 4) = 40
        smXk95b(5, 5) = 60

        ' Spline Absolutglieder: Arrayposition 6  Buche
        smXk95a(6, 1) = 0
        smXk95a(6, 2) = 10
        smXk95a(6, 3) = 15
        smXk95a(6, 4) = 25
        smXk95a(6, 5) = 40
        smXk95a(6, 6) = 60
        ' Spline Absolutglieder: Arrayposition 6  Buche
        smXk95a(6, 1) = 0
        smXk95b(6, 2) = 10
        smXk95b(6, 3) = 25
        smXk95b(6, 4) = 40
        smXk95b(6, 5) = 60

        ' Spline Absolutglieder: Arrayposition 7  Esche
        smXk95a(7, 1) = 0
        smXk95a(7, 2) = 60
        ' Spline Absolutglieder: Arrayposition 7  Esche
        smXk95a(7, 1) = 0
        smXk95b(7, 2) = 10
        smXk95b(7, 3) = 25
        smXk95b(7, 4) = 40
        smXk95b(7, 5) = 60

        ' Spline Absolutglieder: Arrayposition 8  andere Laubholzarten
        smXk95a(8, 1) = 0
        smXk95a(8, 2) = 10
        smXk95a(8, 3) = 25
        smXk95a(8, 4) = 40
        smXk95a(8, 5) = 60
        ' Spline Absolutglieder: Arrayposition 8  andere Laubholzarten
        smXk95a(8, 1) = 0
        smXk95b(8, 2) = 10
        smXk95b(8, 3) = 25
        smXk95b(8, 4) = 40
        smXk95b(8, 5) = 60

        ' Spline Koeffizienten: Arrayposition 9  andere Nadelholzarten = andere Baumarten
        smXk95a(9, 1) = 0
        smXk95a(9, 2) = 10
        smXk95a(9, 3) = 25
        smXk95a(9, 4) = 40
        smXk95a(9, 5) = 60
        ' Spline Absolutglieder: Arrayposition 9  andere Nadelholzarten = andere Baumarten
        smXk95a(9, 1) = 0
        smXk95b(9, 2) = 10
        smXk95b(9, 3) = 25
        smXk95b(9, 4) = 40
        smXk95b(9, 5) = 60

        ' Spline Koeffizienten:  FI
        smA95(1, 1, 1) = -0.25 : smA95(1, 1, 2) = -0.25 : smA95(1, 1, 3) = 0 : smA95(1, 1, 4) = 0
        ' Rows are sections in FnSpline's term order a0, a1, a2, a3. Each section's end value a1 +
        ' a3 equals the next section's start value a0 + a2, as at the 40 m knot: 1.5432 + 2.2087 =
        ' 3.7519 and -0.1747 + 3.9267 = 3.752.
        smA95(1, 2, 1) = -0.25 : smA95(1, 2, 2) = -0.25 : smA95(1, 2, 3) = 0 : smA95(1, 2, 4) = 0.2989
        smA95(1, 3, 1) = -0.25 : smA95(1, 3, 2) = 1.5432 : smA95(1, 3, 3) = 0.2989 : smA95(1, 3, 4) = 2.2087
        smA95(1, 4, 1) = -0.1747 : smA95(1, 4, 2) = 22.8312 : smA95(1, 4, 3) = 3.9267 : smA95(1, 4, 4) = 0

        ' Spline Koeffizienten:  FI
        smB95(1, 1, 1) = 1.0967 : smB95(1, 1, 2) = 1.0666 : smB95(1, 1, 3) = 0 : smB95(1, 1, 4) = 0
        smB95(1, 2, 1) = 1.0666 : smB95(1, 2, 2) = 1.0215 : smB95(1, 2, 3) = 0 : smB95(1, 2, 4) = -0.0187
        smB95(1, 3, 1) = 1.0215 : smB95(1, 3, 2) = 0.8644 : smB95(1, 3, 3) = -0.0187 : smB95(1, 3, 4) = 0
        smB95(1, 4, 1) = 0.8644 : smB95(1, 4, 2) = 0.655 : smB95(1, 4, 3) = 0 : smB95(1, 4, 4) = 0

        ' Spline Koeffizienten:  FR
        smA95(2, 1, 1) = 0.1056 : smA95(2, 1, 2) = -0.1785 : smA95(2, 1, 3) = 0 : smA95(2, 1, 4) = 0
        smA95(2, 2, 1) = -0.1785 : smA95(2, 2, 2) = -0.6047 : smA95(2, 2, 3) = 0 : smA95(2, 2, 4) = 0.5564
        smA95(2, 3, 1) = -0.6047 : smA95(2, 3, 2) = 2.3076 : smA95(2, 3, 3) = 0.5564 : smA95(2, 3, 4) = 0
        smA95(2, 4, 1) = 2.3076 : smA95(2, 4, 2) = 6.1906 : smA95(2, 4, 3) = 0 : smA95(2, 4, 4) = 0

        ' Spline Absolutglieder:  FR
        smB95(2, 1, 1) = 1.0806 : smB95(2, 1, 2) = 1.0569 : smB95(2, 1, 3) = 0 : smB95(2, 1, 4) = 0
        smB95(2, 2, 1) = 1.0569 : smB95(2, 2, 2) = 1.0213 : smB95(2, 2, 3) = 0 : smB95(2, 2, 4) = -0.0163
        smB95(2, 3, 1) = 1.0213 : smB95(2, 3, 2) = 0.8879 : smB95(2, 3, 3) = -0.0163 : smB95(2, 3, 4) = 0
        smB95(2, 4, 1) = 0.8879 : smB95(2, 4, 2) = 0.7101 : smB95(2, 4, 3) = 0 : smB95(2, 4, 4) = 0

        ' Spline Koeffizienten:  ES
        smA95(3, 1, 1) = -0.4938 : smA95(3, 1, 2) = 0.9066 : smA95(3, 1, 3) = 0 : smA95(3, 1, 4) = 0

        ' Spline Absolutglieder:  ES
        smB95(3, 1, 1) = 1.1958 : smB95(3, 1, 2) = 1.1105 : smB95(3, 1, 3) = 0 : smB95(3, 1, 4) = 0
        smB95(3, 2, 1) = 1.1105 : smB95(3, 2, 2) = 0.9826 : smB95(3, 2, 3) = 0 : smB95(3, 2, 4) = 0.016
        smB95(3, 3, 1) = 0.9826 : smB95(3, 3, 2) = 0.9509 : smB95(3, 3, 3) = 0.016 : smB95(3, 3, 4) = 0
        smB95(3, 4, 1) = 0.9509 : smB95(3, 4, 2) = 0.9087 : smB95(3, 4, 3) = 0 : smB95(3, 4, 4) = 0

        ' Spline Koeffizienten: Kfernutzung
        smA95(4, 1, 1) = -0.6966 : smA95(4, 1, 2) = 1.3798 : smA95(4, 1, 3) = 0 : smA95(4, 1, 4) = 0

        ' Spline Absolutglieder: Kfernutzung
        smB95(4, 1, 1) = 1.2743 : smB95(4, 1, 2) = 1.1536 : smB95(4, 1, 3) = 0 : smB95(4, 1, 4) = 0
        smB95(4, 2, 1) = 1.1536 : smB95(4, 2, 2) = 0.9122 : smB95(4, 2, 3) = 0 : smB95(4, 2, 4) = 0.0533
        smB95(4, 3, 1) = 0.9522 : smB95(4, 3, 2) = 0.9515 : smB95(4, 3, 3) = 0.0133 : smB95(4, 3, 4) = 0
        smB95(4, 4, 1) = 0.9515 : smB95(4, 4, 2) = 0.95 : smB95(4, 4, 3) = 0 : smB95(4, 4, 4) = 0

        ' Spline Koeffizienten: EI
        smA95(5, 1, 1) = -0.5 : smA95(5, 1, 2) = -0.5 : smA95(5, 1, 3) = 0 : smA95(5, 1, 4) = 0
        smA95(5, 2, 1) = -0.5 : smA95(5, 2, 2) = -0.5 : smA95(5, 2, 3) = 0 : smA95(5, 2, 4) = 0.5225
        smA95(5, 3, 1) = -0.5 : smA95(5, 3, 2) = 2.635 : smA95(5, 3, 3) = 0.5225 : smA95(5, 3, 4) = 0
        smA95(5, 4, 1) = 2.635 : smA95(5, 4, 2) = 6.8149 : smA95(5, 4, 3) = 0 : smA95(5, 4, 4) = 0

        ' Spline Absolutglieder:  EI
        smB95(5, 1, 1) = 1.1716 : smB95(5, 1, 2) = 1.1086 : smB95(5, 1, 3) = 0 : smB95(5, 1, 4) = 0
        smB95(5, 2, 1) = 1.1086 : smB95(5, 2, 2) = 1.0141 : smB95(5, 2, 3) = 0 : smB95(5, 2, 4) = -0.0095323
        smB95(5, 3, 1) = 1.0141 : smB95(5, 3, 2) = 0.8624 : smB95(5, 3, 3) = -0.0095323 : smB95(5, 3, 4) = 0
        smB95(5, 4, 1) = 0.8624 : smB95(5, 4, 2) = 0.6601 : smB95(5, 4, 3) = 0 : smB95(5, 4, 4) = 0

        ' Spline Koeffizienten:  Bu
        smA95(6, 1, 1) = -0.1097 : smA95(6, 1, 2) = -0.0903 : smA95(6, 1, 3) = 0 : smA95(6, 1, 4) = 0
        smA95(6, 2, 1) = -0.0903 : smA95(6, 2, 2) = -0.0806 : smA95(6, 2, 3) = 0 : smA95(6, 2, 4) = -0.0048637
        smA95(6, 3, 1) = -0.066 : smA95(6, 3, 2) = -0.1342 : smA95(6, 3, 3) = -0.0195 : smA95(6, 3, 4) = 0.1207
        smA95(6, 4, 1) = -0.2851 : smA95(6, 4, 2) = 0.9706 : smA95(6, 4, 3) = 0.2716 : smA95(6, 4, 4) = 0
        ' Fifth intercept section for species 6, matching its six knots 0, 10, 15, 25, 40 and 60.
        smA95(6, 5, 1) = 0.9706 : smA95(6, 5, 2) = 2.645 : smA95(6, 5, 3) = 0 : smA95(6, 5, 4) = 0

        ' Spline Absolutglieder:  Bu
        smB95(6, 1, 1) = 1.1185 : smB95(6, 1, 2) = 1.0708 : smB95(6, 1, 3) = 0 : smB95(6, 1, 4) = 0
        smB95(6, 2, 1) = 1.0708 : smB95(6, 2, 2) = 0.9992 : smB95(6, 2, 3) = 0 : smB95(6, 2, 4) = 0.0033299
        smB95(6, 3, 1) = 0.9992 : smB95(6, 3, 2) = 0.9476 : smB95(6, 3, 3) = 0.0033299 : smB95(6, 3, 4) = 0
        smB95(6, 4, 1) = 0.9476 : smB95(6, 4, 2) = 0.8788 : smB95(6, 4, 3) = 0 : smB95(6, 4, 4) = 0

        ' Spline Koeffizienten: ESCH
        smA95(7, 1, 1) = -0.2299 : smA95(7, 1, 2) = 0.4612 : smA95(7, 1, 3) = 0 : smA95(7, 1, 4) = 0

        ' Spline Absolutglieder: ESCH
        smB95(7, 1, 1) = 1.1246 : smB95(7, 1, 2) = 1.0723 : smB95(7, 1, 3) = 0 : smB95(7, 1, 4) = 0
        smB95(7, 2, 1) = 1.0723 : smB95(7, 2, 2) = 0.994 : smB95(7, 2, 3) = 0 : smB95(7, 2, 4) = 0.00622952
        smB95(7, 3, 1) = 0.994 : smB95(7, 3, 2) = 0.953 : smB95(7, 3, 3) = 0.00622952 : smB95(7, 3, 4) = 0
        smB95(7, 4, 1) = 0.953 : smB95(7, 4, 2) = 0.8984 : smB95(7, 4, 3) = 0 : smB95(7, 4, 4) = 0

        ' Spline Koeffizienten: andere Laubholzarten
        smA95(8, 1, 1) = -0.4213 : smA95(8, 1, 2) = -0.317 : smA95(8, 1, 3) = 0 : smA95(8, 1, 4) = 0
        smA95(8, 2, 1) = -0.317 : smA95(8, 2, 2) = -0.1605 : smA95(8, 2, 3) = 0 : smA95(8, 2, 4) = 0.2115
        smA95(8, 3, 1) = -0.1605 : smA95(8, 3, 2) = 1.2647 : smA95(8, 3, 3) = 0.2115 : smA95(8, 3, 4) = 0
        smA95(8, 4, 1) = 1.2647 : smA95(8, 4, 2) = 3.165 : smA95(8, 4, 3) = 0 : smA95(8, 4, 4) = 0

        ' Spline Absolutglieder: andere Laubholzarten
        smB95(8, 1, 1) = 1.186 : smB95(8, 1, 2) = 1.1065 : smB95(8, 1, 3) = 0 : smB95(8, 1, 4) = 0
        smB95(8, 2, 1) = 1.1065 : smB95(8, 2, 2) = 0.9872 : smB95(8, 2, 3) = 0 : smB95(8, 2, 4) = 0.0122
        smB95(8, 3, 1) = 0.9872 : smB95(8, 3, 2) = 0.9414 : smB95(8, 3, 3) = 0.0122 : smB95(8, 3, 4) = 0
        smB95(8, 4, 1) = 0.9414 : smB95(8, 4, 2) = 0.8803 : smB95(8, 4, 3) = 0 : smB95(8, 4, 4) = 0

        ' Spline Koeffizienten: andere Nadelholzarten =< andere Baumarten
        smA95(9, 1, 1) = -0.4213 : smA95(9, 1, 2) = -0.317 : smA95(9, 1, 3) = 0 : smA95(9, 1, 4) = 0
        ' Species 9 repeats the species 8 rows exactly, for both the intercept and the slope
        ' spline.
        smA95(9, 2, 1) = -0.317 : smA95(9, 2, 2) = -0.1605 : smA95(9, 2, 3) = 0 : smA95(9, 2, 4) = 0.2115
        smA95(9, 3, 1) = -0.1605 : smA95(9, 3, 2) = 1.2647 : smA95(9, 3, 3) = 0.2115 : smA95(9, 3, 4) = 0
        smA95(9, 4, 1) = 1.2647 : smA95(9, 4, 2) = 3.165 : smA95(9, 4, 3) = 0 : smA95(9, 4, 4) = 0

        ' Spline Absolutglieder: andere Nadelholzarten =< andere Baumarten
        smB95(9, 1, 1) = 1.186 : smB95(9, 1, 2) = 1.1065 : smB95(9, 1, 3) = 0 : smB95(9, 1, 4) = 0
        smB95(9, 2, 1) = 1.1065 : smB95(9, 2, 2) = 0.9872 : smB95(9, 2, 3) = 0 : smB95(9, 2, 4) = 0.0122
        smB95(9, 3, 1) = 0.9872 : smB95(9, 3, 2) = 0.9414 : smB95(9, 3, 3) = 0.0122 : smB95(9, 3, 4) = 0
        smB95(9, 4, 1) = 0.9414 : smB95(9, 4, 2) = 0.8803 : smB95(9, 4, 3) = 0 : smB95(9, 4, 4) = 0

    End Sub

    ''' <summary>
    ''' Shared tail of the SetSchaft overloads: loads the tables, validates the stem, derives D005
    ''' and Q03, and converts D1 to a 1.3 m diameter when it was measured at another height. Fehler
    ''' codes: 1 species outside 1 to 10, 2 height below 3 m, 3 D1 not positive, 4 measuring height
    ''' above 2.5 m, 5 D2 above 0.99 D1. Each check overwrites the previous one, so the last failing
    ''' check sets the code.
    ''' </summary>
    Private Sub SchaftInitalisierung(ByVal baForm As Integer, ByVal FormStufe As Integer, ByRef Fehler As Integer)
        Dim hdu, dunten, dzw, hbhd As Single
        Dim neuBaum As Boolean

        Call DataBlockSchaft()
        Fehler = 0

        ' A zero measuring height means 1.3 m, and a zero upper height becomes 7 m, before the
        ' checks run.
        If Schaft.H1_m = 0 Then Schaft.H1_m = 1.3
        If Schaft.H2_m = 0 Then Schaft.H2_m = 7

        If (Schaft.BaCode < 1 Or Schaft.BaCode > NBA) Then Fehler = 1
        If (Schaft.Hoehe_m < 3) Then Fehler = 2
        If (Schaft.D1_cm <= 0) Then Fehler = 3
        If (Schaft.H1_m > 2.5) Then Fehler = 4
        If (Schaft.D2_cm > 0.99 * Schaft.D1_cm) Then Fehler = 5

        If (Fehler <= 0) Then
            If (Schaft.H1_m <= 0) Then Schaft.H1_m = 1.3

            dunten = Schaft.D1_cm

            Call Schaftformberechnung(baForm, FormStufe, dunten, Schaft, hbhd, Fehler, neuBaum)

            ' hbhd holds the height at which D1 was measured. If it is not 1.3 m, D1 is moved
            ' along a straight line using the modelled diameter at 70 % of the height. For a 30 m
            ' tree, hbhd = 1.0, D1 = 40 cm and 20 cm at 21 m, D1 becomes 40 - 20 × 0.3 / 19.7 ≈
            ' 39.70 cm.
            If (Math.Abs(hbhd - 1.3) > 0.0001) Then
                dzw = Math.Abs(hbhd - 1.3)
                dunten = Schaft.Hoehe_m * 0.7

                ' hdu receives the modelled diameter at 0.7 × height, built from the first pass's
                ' Q03 and D005.
                Call KuWert(neuBaum, dunten, hdu)

                If (hbhd - 1.3 > 0) Then
                    dunten = Schaft.D1_cm + (Schaft.D1_cm - hdu) * dzw / (dunten - 1.3)
                Else
                    dunten = Schaft.D1_cm - (Schaft.D1_cm - hdu) * dzw / (dunten - 1.3)
                End If

                ' D005 and Q03 are cleared so the second pass derives them again from the
                ' converted D1. H1 is already 1.3 from the first pass, so no further conversion
                ' follows.
                Schaft.D1_cm = dunten
                Schaft.D005 = 0
                Schaft.Q03 = 0
                Call Schaftformberechnung(baForm, FormStufe, dunten, Schaft, hbhd, Fehler, neuBaum)
            End If
            ' Set even when the Q03 search returned Fehler 14.
            FlagSetSchaft = True
        Else
            FlagSetSchaft = False
        End If

    End Sub

    ''' <summary>
    ''' Bark-on diameter in cm at height Hx in m, with H1 forced to 1.3 and the cached divisor
    ''' rebuilt; it does not consult FlagSetSchaft. Heights at or above the tree top give 0 through
    ''' the tip rule in FnDrel.
    ''' </summary>
    Public Function GetSchaftDx(ByVal Hx As Single) As Single Implements IfvaSchaftform.GetSchaftDx
        Dim neu As Boolean
        Dim dx As Single

        Schaft.H1_m = 1.3
        smHurel = 1 - Schaft.H1_m / Schaft.Hoehe_m
        neu = True
        dx = 0

        Call KuWert(neu, Hx, dx)

        GetSchaftDx = dx
    End Function

    ''' <summary>
    ''' Runs only after a successful SetSchaft. FormQ03 derives Formzahl from the form class, D1,
    ''' the height and Q03, and GetFormstufe maps Formzahl to FormStufe. Otherwise both ByRef
    ''' arguments keep the caller's values.
    ''' </summary>
    Public Sub Formigkeitszahl(ByVal BaForm As Integer, ByRef FormStufe As Integer, ByRef Formzahl As Single) Implements IfvaSchaftform.Formigkeitszahl
        Dim MwQ03, StDevQ03 As Single


        If FlagSetSchaft Then
            Dim FormQ03 As New FormQ03
            FormQ03.BDATPctQ03BWI(BaForm, Schaft.D1_cm, Schaft.Hoehe_m, Schaft.Q03, MwQ03, StDevQ03, Formzahl)
            FormStufe = FormQ03.GetFormstufe(Formzahl)
        End If
    End Sub

    ''' <summary>
    ''' Initialisation that reuses the current Schaft instead of creating a new one, so a SetSchaft
    ''' call must have run first. It applies the same checks and the same D1 conversion as
    ''' SchaftInitalisierung, with d1 and bhd reused as working variables and an upper diameter and
    ''' height of 0.
    ''' </summary>
    Public Sub SetSchaftAlt(ByVal BaCodeSchaft As Integer,
                         ByVal d1 As Single,
                         ByVal h1 As Single,
                         ByVal Hoehe As Single,
                         ByVal baForm As Integer,
                         ByVal FormStufe As Integer,
                         ByVal Q03ein As Single,
                         ByVal D005ein As Single,
                         ByVal bhd As Single,
                         ByRef Fehler As Integer)
        Dim hdu, dzw, dunten As Single
        Dim neuBaum As Boolean

        Schaft.SetSchaftParameter(BaCodeSchaft, d1, h1, 0, 0, Hoehe)
        Call DataBlockSchaft()
        Fehler = 0

        If Schaft.H1_m = 0 Then Schaft.H1_m = 1.3
        If Schaft.H2_m = 0 Then Schaft.H2_m = 7

        If Schaft.BaCode < 1 Or Schaft.BaCode > NBA Then Fehler = 1
        If Schaft.Hoehe_m < 3 Then Fehler = 2
        If Schaft.D1_cm <= 0 Then Fehler = 3
        If Schaft.H1_m > 2.5 Then Fehler = 4
        If Schaft.D2_cm > 0.99 * Schaft.D1_cm Then Fehler = 5

        If Fehler <= 0 Then
            If Schaft.H1_m <= 0 Then Schaft.H1_m = 1.3
            bhd = Schaft.D1_cm
            ' D005 and Q03 are cleared before the first pass, so both are always derived anew.
            Schaft.D005 = 0
            Schaft.Q03 = 0

            Call Schaftformberechnung(baForm, FormStufe, bhd, Schaft, dunten, Fehler, neuBaum)
            If Math.Abs(dunten - 1.3) > 0.0001 Then
                dzw = Math.Abs(dunten - 1.3)
                hdu = Schaft.Hoehe_m * 0.7
                ' d1 is reused to receive the modelled diameter at 70 % of the height.
                Call KuWert(neuBaum, hdu, d1)
                If dunten - 1.3 > 0 Then
                    bhd = Schaft.D1_cm + (Schaft.D1_cm - d1) * dzw / (hdu - 1.3)
                Else
                    bhd = Schaft.D1_cm - (Schaft.D1_cm - d1) * dzw / (hdu - 1.3)
                End If

                Schaft.D1_cm = bhd
                Schaft.D005 = 0
                Schaft.Q03 = 0
                Call Schaftformberechnung(baForm, FormStufe, bhd, Schaft, dunten, Fehler, neuBaum)
            End If
            FlagSetSchaft = True
        Else
            FlagSetSchaft = False
        End If
    End Sub

End Class
