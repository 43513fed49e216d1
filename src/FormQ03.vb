' Computes the quotient Q03 for a BaCodeForm of 1 to 8 from BHD_cm and Hoehe_m, and can shift it
' to one of 19 stages by treating Q03 as normally distributed. The constructor fills every lookup
' table once through DatenBlockQ03, and all other methods only read them. GetQ03 takes the central
' value from Q03Funktion. For any stage other than 10 it passes that stage's probability from
' FormStufeMitte to BDATMwQ03BWI, which builds a mean and a standard deviation from mEQP and SQP
' and returns the normal quantile through CDFNORMInv and ANorInv. BDATPctQ03BWI runs the other way
' through CDFNORM and ANorDF, and GetFormstufe bins a value into a stage number.
Option Explicit On

Friend Class FormQ03
  Implements IfvaFormQ03

  ''' <summary>
  ''' Upper bound of the three stage arrays, so they hold indices 0 to 19; index 0 is never filled.
  ''' </summary>
  Private Const NFormStufe As Integer = 19
  ''' <summary>
  ''' Probability of each stage, always 0.05 times the stage number; GetQ03 uses it as the level of
  ''' the normal quantile.
  ''' </summary>
  Private FormStufeMitte(NFormStufe) As Object
  Private FormStufe(NFormStufe) As Object
  ''' <summary>
  ''' Upper bin limit of each stage, halfway to the next midpoint; GetFormstufe scans these in
  ''' ascending order.
  ''' </summary>
  Private Obergrenze(NFormStufe) As Object
  ''' <summary>
  ''' For each code, three (Q03, standard deviation) points stored in columns 1/4, 2/5 and 3/6,
  ''' which the deviation curve in both BDAT methods passes through.
  ''' </summary>
  Private SQP(8, 6) As Single
  ''' <summary>
  ''' For each code, the height-curve parameters at two reference diameters, row 1 and row 2; only
  ''' row 1's Phi is read.
  ''' </summary>
  Private mEQP(8, 2) As EQPdata

  ''' <summary>
  ''' One height curve: it takes the value Koeff1 at H1, Koeff3 halfway between H1 and H2, and
  ''' Koeff2 at H2, all for the reference diameter BHD.
  ''' </summary>
  Private Structure EQPdata
    Dim BHD, H1, H2 As Single
    Dim Koeff1, Koeff2, Koeff3 As Single
    Dim Phi As Single
  End Structure

  ''' <summary>
  ''' All tables are filled here, so any method can be called as soon as the instance exists.
  ''' </summary>
  Public Sub New()
    DatenBlockQ03()
  End Sub

  ''' <summary>
  ''' Computes the upper tail of |x| and then picks the side to report. The single letters are fixed
  ''' coefficients of the series and continued-fraction forms. CDFNORM, the only caller here, always
  ''' passes upper = 0.
  ''' </summary>
  Private Function ANorDF(ByVal x As Single, ByVal upper As Integer) As Double

    Dim a As Double
    Dim b As Double
    Dim c As Double
    Dim d As Double
    Dim e As Double
    Dim f As Double
    Dim g As Double
    Dim h As Double
    Dim i As Double
    Dim j As Double
    Dim k As Double
    Dim l As Double
    Dim m As Double
    Dim n As Double
    Dim o As Double
    Dim P As Double
    Dim q As Double
    Dim r As Double
    Dim s As Double
    Dim t As Double
    Dim y As Integer
    Dim Temp2 As Double
    Dim Temp1 As Single
    Dim ffDXtemp As Double
    Dim xTemp As Double
    Dim xLim As Double
    Dim xUpper As Double
    Dim a2 As Double
    Dim a1 As Double
    Dim tx As Double

    '// This function returns the standard normal distribution function
    '// Input Parameter:

    '// x       : The upper integration limit
    '// upper   :  =1 --> integrate from upper limit to infinity
    '//         :  =0 --> integrate from negative infinity to upper
    '// limit

    '// Intermediate values
    xLim = 0.0#
    a1 = 1.0#
    a2 = 0.5
    tx = 7.0#
    xUpper = 18.66

    a = 1.28

    '// Coefficients for series forms
    b = 0.398942280444
    c = 0.39990348504
    d = 0.398942280385

    '// Fractional form
    e = 5.75885480458
    f = 2.62433121679
    g = 5.92885724438
    h = -29.8213557807
    i = 48.6959930692
    j = -0.000000038052
    k = 0.000398064794
    l = -0.151679116635
    m = 4.8385912808
    n = 0.742380924027
    o = 3.99019417011

    '// Continued Fraction coefficients
    P = 1.00000615302
    q = 1.98615381364
    r = 5.29330324926
    s = -15.1508972451
    t = 30.789933034
    y = upper
    '// Compute z = abs(x) and square it

    xTemp = x

    ' For negative x the work is done on |x|, and the flag is flipped with bitwise Not, so 0
    ' becomes -1 and the upper tail of |x| is returned directly. For example, x = -1 with upper =
    ' 0 yields Q(1) ≈ 0.1587.
    If xTemp < xLim Then
      y = (Not y)
      xTemp = -xTemp
    End If
    ' CInt(True) is -1, so the test is nonzero when |x| ≤ 7, or when the flag is set and |x| ≤
    ' 18.66. Beyond those limits the tail counts as 0, which gives 1 for a large positive x with
    ' upper = 0 and 0 for a large negative x.
    If (CInt(xTemp <= tx) Or (y And CInt(xTemp <= xUpper))) <> 0 Then
      ' Half the square of |x|; both branches build on it.
      ffDXtemp = a2 * xTemp * xTemp
      If xTemp > a Then

        '// Abs(x) > 1.28, use continued fraction
        Temp2 = (xTemp + n + t / (xTemp + o))
        ' Temp2 is the innermost level of the continued fraction. The upper tail beyond |x| is
        ' rounded to Single.
        Temp1 = CSng(d * System.Math.Exp(-ffDXtemp) / (xTemp + j + P / (xTemp + k + q / (xTemp + l + r / (xTemp + m + s / Temp2)))))
      Else

        '// Abs(x) <= 1.28, use series expansions
        Temp1 = CSng(a2 - xTemp * (b - c * ffDXtemp / (ffDXtemp + e + h / (ffDXtemp + f + i / (ffDXtemp + g)))))
      End If
    Else
      Temp1 = CSng(xLim)
    End If
    '   Select the tail of integration

    If (y <> 0) Then
      ' With the flag set, the upper tail of |x| already is the requested probability.
      ANorDF = Temp1
    Else
      ' Otherwise the complement is returned; x = 1 gives 1 - 0.1587 ≈ 0.8413.
      ANorDF = a1 - Temp1
    End If
  End Function

  ''' <summary>
  ''' Works on the smaller tail lp = min(p, 1 - p), forms q = sqrt(-2 ln lp) and corrects it by a
  ''' ratio of quartics in q, then signs the result like p - 0.5. For p = 0.5, or a tail below
  ''' 1E-20, no branch assigns the result, so 0 comes back.
  ''' </summary>
  Private Function ANorInv(ByVal p As Single) As Single

    '// Returns inverse of STD normal CDF
    Dim SigmaLim As Double
    Dim lp As Single
    Dim q As Double
    Dim z As Single

    '// Coefficients for rational form
    Dim S0 As Double = -0.32223241088
    Dim S1 As Double = -1.0#
    Dim S2 As Double = -0.342242088547
    Dim S3 As Double = -0.0204231210245
    Dim S4 As Double = -0.0000453642210148
    Dim T0 As Double = 0.099348462606
    Dim T1 As Double = 0.588581570495
    Dim T2 As Double = 0.531103462366
    Dim T3 As Double = 0.10353775285
    Dim T4 As Double = 0.0038560100634

    SigmaLim = 1.0E-20
    z = 0.0

    lp = p
    If (lp > 0.5) Then
      lp = 1.0# - lp
    End If
    If (lp >= SigmaLim) Then
      If (lp <> 0.5) Then
        ' ln(1/lp²) equals -2 ln lp. For lp = 0.05, q ≈ 2.448 and the corrected z comes out near
        ' 1.645.
        q = System.Math.Sqrt(System.Math.Log(1.0# / (lp * lp)))
        z = CSng(q + ((((q * S4 + S3) * q + S2) * q + S1) * q + S0) / ((((q * T4 + T3) * q + T2) * q + T1) * q + T0))

        If (p < 0.5) Then
          '                                      Negative domain
          ANorInv = -z
        Else
          ANorInv = z
        End If
      End If
    End If
    Return ANorInv
  End Function

  ''' <summary>
  ''' Within 0.42 of 0.5 it evaluates a ratio of polynomials in (p - 0.5)². Outside that band it
  ''' uses sqrt(-ln) of the smaller tail, signed like p - 0.5. An input of p = 0 or 1 returns 0.
  ''' </summary>
  Private Function ANorInv_1(ByVal p As Single) As Single
    'Inverse of the standard normal distribution function (rational approximation)
    Dim work2 As Single            '//Temporary workspace
    Dim work3 As Single

    work2 = p - 0.5F
    If (System.Math.Abs(work2) <= 0.42F) Then
      work3 = work2 * work2
      ANorInv_1 = CSng((work2 * (((-25.44106049637 * work3 + 41.39199773534) * work3 + -18.61500062529) * work3 + 2.50662823884)) / ((((3.13082909833 * work3 + -21.06224101826) * work3 + 23.08336743743) * work3 + -8.4735109309) * work3 + 1.0#))
    Else
      work3 = p
      If (work2 > 0.0#) Then
        work3 = CSng(1.0# - p)
      End If
      If (work3 > 0.0#) Then
        work3 = CSng(System.Math.Sqrt(-System.Math.Log(work3)))
        If (0.0# <= work2) Then
          ANorInv_1 = CSng((((2.32121276858 * work3 + 4.85014127135) * work3 + -2.29796479134) * work3 + -2.78718931138) / ((1.63706781897 * work3 + 3.54388924762) * work3 + 1.0#))
        Else
          ANorInv_1 = -CSng((((2.32121276858 * work3 + 4.85014127135) * work3 + -2.29796479134) * work3 + -2.78718931138) / ((1.63706781897 * work3 + 3.54388924762) * work3 + 1.0#))
        End If
      Else
        ANorInv_1 = 0.0
      End If
    End If

  End Function

  ''' <summary>
  ''' Recomputes the Q03Funktion value and clamps it to 0..1 to serve as the mean, takes the
  ''' standard deviation from the SQP curve, and returns the Normal(mean, sd) quantile at Q03Pct,
  ''' clamped to 0..1. A probability within 0.001 of 0 or 1 is replaced by 0.5, so it yields the
  ''' mean itself.
  ''' </summary>
  Private Sub BDATMwQ03BWI(ByVal BDATSKNr As Integer, ByVal D As Single, ByVal H As Single, ByVal Q03Pct As Single, ByRef MwQ03BWI As Single, ByRef StDevQ03BWI As Single, ByRef MwQ03BWIPct As Single)
    Dim a, b, c, dd, e, f, g As Single
    Dim Q03 As Single
    Dim HC1, HC2, HC3, HC4, BHD1, BHD2 As Single
    Dim tValue As Single
    Dim phi As Single
    Dim ax, ay, ax2, ay2, ZmMe As Single
    Dim EisLim As Single

    EisLim = 0.001

    a = mEQP(BDATSKNr, 1).Koeff1
    b = mEQP(BDATSKNr, 1).Koeff2
    c = mEQP(BDATSKNr, 1).Koeff3
    HC1 = mEQP(BDATSKNr, 1).H1
    HC2 = mEQP(BDATSKNr, 1).H2
    BHD1 = mEQP(BDATSKNr, 1).BHD

    dd = mEQP(BDATSKNr, 2).Koeff1
    e = mEQP(BDATSKNr, 2).Koeff2
    f = mEQP(BDATSKNr, 2).Koeff3
    HC3 = mEQP(BDATSKNr, 2).H1
    HC4 = mEQP(BDATSKNr, 2).H2
    BHD2 = mEQP(BDATSKNr, 2).BHD

    phi = mEQP(BDATSKNr, 1).Phi         'Form Variable

    ' Rescales the height so that H1 maps to 0 and H2 to 2. With the stored 10 and 50, H = 30
    ' gives 1 and the curve value Koeff3.
    ax = 2 * (H - HC1) / (HC2 - HC1)
    ' With r = (b - c)/(c - a), the curve a + (b - a)(1 - r^ax)/(1 - r²) equals a at ax = 0 and b
    ' at ax = 2. For code 1 row 1, r = 0.025/0.2 = 0.125.
    ay = CSng((a + (b - a) * (1 - ((b - c) / (c - a)) ^ ax) / (1 - ((b - c) / (c - a)) ^ 2)))
    ax2 = 2 * (H - HC3) / (HC4 - HC3)
    ay2 = CSng((dd + (e - dd) * (1 - ((e - f) / (f - dd)) ^ ax2) / (1 - ((e - f) / (f - dd)) ^ 2)))
    ' 1/Q03 is interpolated linearly in D^phi between 1/ay at BHD1 and 1/ay2 at BHD2, so D = BHD1
    ' returns ay and D = BHD2 returns ay2.
    Q03 = CSng(ay * ay2 * ((BHD2 ^ phi) - (BHD1 ^ phi)) / (ay2 * ((BHD2 ^ phi) - (D ^ phi)) + ay * ((D ^ phi) - (BHD1 ^ phi))))
    ' The mean is clamped before it drives the deviation curve; Q03Funktion itself returns the
    ' unclamped value.
    If Q03 < 0 Then
      Q03 = 0
    End If
    If Q03 > 1 Then
      Q03 = 1
    End If
    MwQ03BWI = Q03               'Erwartungswert von q3 für BWI, D, H
    a = SQP(BDATSKNr, 1)
    b = SQP(BDATSKNr, 2)
    c = SQP(BDATSKNr, 3)
    dd = SQP(BDATSKNr, 4)
    e = SQP(BDATSKNr, 5)
    f = SQP(BDATSKNr, 6)

    tValue = Q03                 'Bezug auf MwQ03
    ' A linear-fractional curve through the SQP points (a, dd), (b, e) and (c, f): substituting
    ' tValue = a leaves exactly dd, and likewise for b and c. For code 1, a mean of 0.5 gives
    ' 0.25, 0.75 gives 0.07 and 1 gives 0.
    ZmMe = (tValue - c) * (b - a) * dd * e + (tValue - b) * (a - c) * dd * f + (tValue - a) * (c - b) * e * f
    ZmMe = ZmMe / ((tValue - a) * (b - c) * dd + (tValue - b) * (c - a) * e + (tValue - c) * (a - b) * f)
    StDevQ03BWI = ZmMe           'StDev für BWI, D, H
    g = Q03Pct                'normiertes Quantil (Wahrscheinlichkeit)
    If g < EisLim Then
      g = 0.5
    End If
    If g > 1 - EisLim Then
      g = 0.5
    End If
    ' The ±999999 results of CDFNORMInv cannot occur here, because g was kept inside 0.001..0.999.
    ' For g = 0.65, z ≈ 0.385 and the result is the mean plus 0.385 times the deviation.
    MwQ03BWIPct = CDFNORMInv(Q03, ZmMe, g)          'Quantil der Größe q
    If MwQ03BWIPct > 1 Then
      MwQ03BWIPct = 1
    End If
    If MwQ03BWIPct < 0 Then
      MwQ03BWIPct = 0
    End If
  End Sub

  ''' <summary>
  ''' Uses the same mean and deviation as BDATMwQ03BWI, then takes the reverse of its quantile step.
  ''' </summary>
  Friend Sub BDATPctQ03BWI(ByVal BDATSKNr As Integer, ByVal D As Single, ByVal H As Single, ByVal Q03 As Single, ByRef MwQ03BWI As Single, ByRef StDevQ03BWI As Single, ByRef PctQ03BWI As Single)
    ' Berechnet den Erwartungswert MwQ03BWI und die StDev von Q03 für D und H
    ' sowie die Wahrscheinlichkeit PctQ03BWI des übergebenen Q03

    Dim a, b, c, dd, e, f As Single
    Dim MwQ03 As Single
    Dim HC1, HC2, HC3, HC4, BHD1, BHD2 As Single
    Dim tValue As Single
    Dim phi As Single
    Dim ax, ay, ax2, ay2, ZmMe As Single
    Dim EisLim As Single

    EisLim = 0.001

    a = mEQP(BDATSKNr, 1).Koeff1
    b = mEQP(BDATSKNr, 1).Koeff2
    c = mEQP(BDATSKNr, 1).Koeff3
    HC1 = mEQP(BDATSKNr, 1).H1
    HC2 = mEQP(BDATSKNr, 1).H2
    BHD1 = mEQP(BDATSKNr, 1).BHD

    dd = mEQP(BDATSKNr, 2).Koeff1
    e = mEQP(BDATSKNr, 2).Koeff2
    f = mEQP(BDATSKNr, 2).Koeff3
    HC3 = mEQP(BDATSKNr, 2).H1
    HC4 = mEQP(BDATSKNr, 2).H2
    BHD2 = mEQP(BDATSKNr, 2).BHD

    phi = mEQP(BDATSKNr, 1).Phi         'Form Variable

    ax = 2 * (H - HC1) / (HC2 - HC1)
    ay = CSng((a + (b - a) * (1 - ((b - c) / (c - a)) ^ ax) / (1 - ((b - c) / (c - a)) ^ 2)))
    ax2 = 2 * (H - HC3) / (HC4 - HC3)
    ay2 = CSng((dd + (e - dd) * (1 - ((e - f) / (f - dd)) ^ ax2) / (1 - ((e - f) / (f - dd)) ^ 2)))
    MwQ03 = CSng(ay * ay2 * ((BHD2 ^ phi) - (BHD1 ^ phi)) / (ay2 * ((BHD2 ^ phi) - (D ^ phi)) + ay * ((D ^ phi) - (BHD1 ^ phi))))
    If MwQ03 < 0 Then
      MwQ03 = 0
    End If
    If MwQ03 > 1 Then
      MwQ03 = 1
    End If
    MwQ03BWI = MwQ03               'Erwartungswert von q3 für BWI, D, H
    a = SQP(BDATSKNr, 1)
    b = SQP(BDATSKNr, 2)
    c = SQP(BDATSKNr, 3)
    dd = SQP(BDATSKNr, 4)
    e = SQP(BDATSKNr, 5)
    f = SQP(BDATSKNr, 6)

    tValue = MwQ03                 'Bezug auf MwQ03
    ZmMe = (tValue - c) * (b - a) * dd * e + (tValue - b) * (a - c) * dd * f + (tValue - a) * (c - b) * e * f
    ZmMe = ZmMe / ((tValue - a) * (b - c) * dd + (tValue - b) * (c - a) * e + (tValue - c) * (a - b) * f)
    StDevQ03BWI = ZmMe           'StDev für BWI, D, H
    ' A Q03 within 0.001 of either end maps straight to 0 or 1 without consulting the
    ' distribution.
    If Q03 < EisLim Then
      PctQ03BWI = 0
    ElseIf Q03 > 1 - EisLim Then
      PctQ03BWI = 1
    Else
      PctQ03BWI = CDFNORM(MwQ03, ZmMe, Q03)             'Verteilungsfunktion der Normalverteilung
    End If

  End Sub

  ''' <summary>
  ''' Standardizes x to (x - MW)/StDev and takes the lower tail from ANorDF. A non-positive StDev
  ''' leaves the result at its default of 0.
  ''' </summary>
  Private Function CDFNORM(ByVal MW As Single, ByVal StDev As Single, ByVal x As Single) As Single
    Dim q As Single
    Dim p As Double
    If StDev <= 0 Then
      p = -1.0#
    Else
      q = CSng((x - MW) / StDev)
      p = ANorDF(q, 0)
      CDFNORM = CSng(p)
    End If

  End Function

  ''' <summary>
  ''' Between the two cutoffs the result is the mean plus the ANorInv z times StDev.
  ''' </summary>
  Private Function CDFNORMInv(ByVal MW As Single, ByVal StDev As Single, ByVal CDFx As Single) As Single
    'Eingabe:   einseitige WSK CDFx
    'Ausgabe:   Quantil der Normalverteilung mit MW und StDev
    Dim q As Single
    Dim p As Single
    If CDFx <= 0.0001 Then
      p = -999999.0#
    ElseIf CDFx > 0.9999 Then
      p = 999999.0#
    Else
      q = ANorInv(CDFx)
      p = CSng((MW + q * StDev))
    End If
    CDFNORMInv = p

  End Function

  ''' <summary>
  ''' BaCodeForm must be 1 to 8, the codes DatenBlockQ03 fills, and FormigkeitStufe must be 0 to 19,
  ''' or FormStufeMitte is indexed out of range. Stage 0 is read as 10. Stage 10 has probability
  ''' 0.5, whose quantile is the mean, so it returns the unclamped Q03Funktion value unchanged.
  ''' </summary>
  Public Function GetQ03(ByVal BaCodeForm As Integer, ByVal FormigkeitStufe As Integer, ByVal BHD_cm As Single, ByVal Hoehe_m As Single) As Single Implements IfvaFormQ03.GetQ03
    Dim QuantilFormzahl As Single
    Dim MittelwertFormzahl As Single
    Dim Formzahl As Single
    Dim StandardabweichungFormzahl As Single

    Formzahl = Q03Funktion(BaCodeForm, BHD_cm, Hoehe_m)

    If FormigkeitStufe = 0 Then FormigkeitStufe = 10
    If FormigkeitStufe <> 10 Then
      QuantilFormzahl = CType(FormStufeMitte(FormigkeitStufe), Single)
      ' For example, stage 13 uses 0.65. The clamped quantile overwrites Formzahl through the last
      ' ByRef argument.
      Call BDATMwQ03BWI(BaCodeForm, BHD_cm, Hoehe_m, QuantilFormzahl, MittelwertFormzahl, StandardabweichungFormzahl, Formzahl)
    End If

    Return (Formzahl)

  End Function

  ''' <summary>
  ''' Evaluates the height curve once for each mEQP row and blends the two by diameter, just as the
  ''' BDAT methods do, but without clamping.
  ''' </summary>
  Private Function Q03Funktion(ByVal ba As Integer, ByVal du As Single, ByVal H As Single) As Single
    Dim coeff1, coeff2, coeff3 As Single          'Konstante des Modells
    Dim D, Q03a, Q03b, Q03 As Single
    Dim BHD1, dm, Hm, b, phi As Single

    D = du

    BHD1 = mEQP(ba, 1).BHD              'Bezug auf BHD
    Hm = mEQP(ba, 1).H1
    b = mEQP(ba, 1).H2
    ' b first holds H2 and is then reused for the rescaled height.
    b = 2 * (H - Hm) / (b - Hm)         'variables b linear transformiert zur H
    coeff1 = mEQP(ba, 1).Koeff1
    coeff2 = mEQP(ba, 1).Koeff2
    coeff3 = mEQP(ba, 1).Koeff3
    phi = mEQP(ba, 1).Phi                 'Form Variable

    Q03a = CSng(coeff1 + (coeff2 - coeff1) * (1 - ((coeff2 - coeff3) / (coeff3 - coeff1)) ^ b) / (1 - ((coeff2 - coeff3) / (coeff3 - coeff1)) ^ 2))

    dm = mEQP(ba, 2).BHD                'Bezug auf Dm
    Hm = mEQP(ba, 2).H1
    b = mEQP(ba, 2).H2
    b = 2 * (H - Hm) / (b - Hm)         'variables b linear transformiert zur H
    coeff1 = mEQP(ba, 2).Koeff1
    coeff2 = mEQP(ba, 2).Koeff2
    coeff3 = mEQP(ba, 2).Koeff3
    Q03b = CSng(coeff1 + (coeff2 - coeff1) * (1 - ((coeff2 - coeff3) / (coeff3 - coeff1)) ^ b) / (1 - ((coeff2 - coeff3) / (coeff3 - coeff1)) ^ 2))
    ' For code 1 at H = 30, Q03a = 0.85 and Q03b = 0.775, so D = 20 returns 0.85 and D = 55
    ' returns 0.775.
    Q03 = CSng(Q03a * Q03b * ((dm ^ phi) - (BHD1 ^ phi)) / (Q03b * ((dm ^ phi) - (D ^ phi)) + Q03a * ((D ^ phi) - (BHD1 ^ phi))))
    Return (Q03)
  End Function

  ''' <summary>
  ''' Returns the first stage whose upper limit is at least Formzahl, so each stage covers 0.05
  ''' around its midpoint. For example, 0.43 gives 9, and anything below 0.075, negatives included,
  ''' gives 1.
  ''' </summary>
  Public Function GetFormstufe(ByVal Formzahl As Single) As Integer Implements IfvaFormQ03.GetFormstufe
    Dim i As Integer
    For i = 1 To Obergrenze.GetUpperBound(0)
      If Formzahl <= Obergrenze(i) Then Exit For
    Next i
    ' A value above 1 completes the loop with i = 20 and is pulled back to 19.
    If i > Obergrenze.GetUpperBound(0) Then i = Obergrenze.GetUpperBound(0)
    Return (i)
  End Function

  ''' <summary>
  ''' Fills the stage labels, midpoints and limits, and for codes 1 to 8 both mEQP rows and the SQP
  ''' points; entries at index 0 keep their defaults.
  ''' </summary>
  Private Sub DatenBlockQ03()

    FormStufe(1) = "abformig -9"
    FormStufeMitte(1) = 0.05
    Obergrenze(1) = 0.075

    FormStufe(2) = "abformig -8"
    FormStufeMitte(2) = 0.1
    Obergrenze(2) = 0.125

    FormStufe(3) = "abformig -7"
    FormStufeMitte(3) = 0.15
    Obergrenze(3) = 0.175

    FormStufe(4) = "abformig -6"
    FormStufeMitte(4) = 0.2
    Obergrenze(4) = 0.225

    FormStufe(5) = "abformig -5"
    FormStufeMitte(5) = 0.25
    Obergrenze(5) = 0.275

    FormStufe(6) = "abformig -4"
    FormStufeMitte(6) = 0.3
    Obergrenze(6) = 0.325

    FormStufe(7) = "abformig -3"
    FormStufeMitte(7) = 0.35
    Obergrenze(7) = 0.375

    FormStufe(8) = "mittelformig -2"
    FormStufeMitte(8) = 0.4
    Obergrenze(8) = 0.425

    FormStufe(9) = "mittelformig -1"
    FormStufeMitte(9) = 0.45
    Obergrenze(9) = 0.475

    FormStufe(10) = "mittelformig 0"
    FormStufeMitte(10) = 0.5
    Obergrenze(10) = 0.525

    FormStufe(11) = "mittelformig +1"
    FormStufeMitte(11) = 0.55
    Obergrenze(11) = 0.575

    FormStufe(12) = "mittelformig +2"
    FormStufeMitte(12) = 0.6
    Obergrenze(12) = 0.625

    FormStufe(13) = "vollformig +3"
    FormStufeMitte(13) = 0.65
    Obergrenze(13) = 0.675

    FormStufe(14) = "vollformig +4"
    FormStufeMitte(14) = 0.7
    Obergrenze(14) = 0.725

    FormStufe(15) = "vollformig +5"
    FormStufeMitte(15) = 0.75
    Obergrenze(15) = 0.775

    FormStufe(16) = "vollformig +6"
    FormStufeMitte(16) = 0.8
    Obergrenze(16) = 0.825

    FormStufe(17) = "vollformig +7"
    FormStufeMitte(17) = 0.85
    Obergrenze(17) = 0.875

    FormStufe(18) = "vollformig +8"
    FormStufeMitte(18) = 0.9
    Obergrenze(18) = 0.925

    ' Stage 19's limit is 1, so GetFormstufe puts everything from 0.925 up to 1 into it.
    FormStufe(NFormStufe) = "vollformig +9"
    FormStufeMitte(NFormStufe) = 0.95
    Obergrenze(NFormStufe) = 1

    ' Every row shares H1 = 10 and H2 = 50, so each curve takes Koeff1 at 10, Koeff3 at 30 and
    ' Koeff2 at 50.
    mEQP(1, 1).BHD = 20
    mEQP(1, 1).H1 = 10
    mEQP(1, 1).H2 = 50
    mEQP(1, 1).Koeff1 = 0.65
    mEQP(1, 1).Koeff2 = 0.875
    mEQP(1, 1).Koeff3 = 0.85
    mEQP(1, 1).Phi = 0.25

    ' Row 2 gives the larger reference diameter; its Phi of 0 is not read.
    mEQP(1, 2).BHD = 55
    mEQP(1, 2).H1 = 10
    mEQP(1, 2).H2 = 50
    mEQP(1, 2).Koeff1 = 0.525
    mEQP(1, 2).Koeff2 = 0.86
    mEQP(1, 2).Koeff3 = 0.775
    mEQP(1, 2).Phi = 0

    mEQP(2, 1).BHD = 20
    mEQP(2, 1).H1 = 10
    mEQP(2, 1).H2 = 50
    mEQP(2, 1).Koeff1 = 0.75
    mEQP(2, 1).Koeff2 = 0.95
    mEQP(2, 1).Koeff3 = 0.86
    mEQP(2, 1).Phi = 0.5

    mEQP(2, 2).BHD = 70
    mEQP(2, 2).H1 = 10
    mEQP(2, 2).H2 = 50
    mEQP(2, 2).Koeff1 = 0.67
    mEQP(2, 2).Koeff2 = 0.875
    mEQP(2, 2).Koeff3 = 0.78
    mEQP(2, 2).Phi = 0

    mEQP(3, 1).BHD = 20
    mEQP(3, 1).H1 = 10
    mEQP(3, 1).H2 = 50
    mEQP(3, 1).Koeff1 = 0.65
    mEQP(3, 1).Koeff2 = 0.925
    mEQP(3, 1).Koeff3 = 0.86
    mEQP(3, 1).Phi = 0.3

    mEQP(3, 2).BHD = 70
    mEQP(3, 2).H1 = 10
    mEQP(3, 2).H2 = 50
    mEQP(3, 2).Koeff1 = 0.5
    mEQP(3, 2).Koeff2 = 0.825
    mEQP(3, 2).Koeff3 = 0.7
    mEQP(3, 2).Phi = 0

    mEQP(4, 1).BHD = 20
    mEQP(4, 1).H1 = 10
    mEQP(4, 1).H2 = 50
    mEQP(4, 1).Koeff1 = 0.7
    mEQP(4, 1).Koeff2 = 0.8
    mEQP(4, 1).Koeff3 = 0.77
    mEQP(4, 1).Phi = 0.25

    mEQP(4, 2).BHD = 50
    mEQP(4, 2).H1 = 10
    mEQP(4, 2).H2 = 50
    mEQP(4, 2).Koeff1 = 0.7
    mEQP(4, 2).Koeff2 = 0.79
    mEQP(4, 2).Koeff3 = 0.77
    mEQP(4, 2).Phi = 0

    mEQP(5, 1).BHD = 20
    mEQP(5, 1).H1 = 10
    mEQP(5, 1).H2 = 50
    mEQP(5, 1).Koeff1 = 0.725
    mEQP(5, 1).Koeff2 = 0.95
    mEQP(5, 1).Koeff3 = 0.875
    mEQP(5, 1).Phi = 0.5

    mEQP(5, 2).BHD = 60
    mEQP(5, 2).H1 = 10
    mEQP(5, 2).H2 = 50
    mEQP(5, 2).Koeff1 = 0.63
    mEQP(5, 2).Koeff2 = 0.875
    mEQP(5, 2).Koeff3 = 0.75
    mEQP(5, 2).Phi = 0

    mEQP(6, 1).BHD = 20
    mEQP(6, 1).H1 = 10
    mEQP(6, 1).H2 = 50
    mEQP(6, 1).Koeff1 = 0.7
    mEQP(6, 1).Koeff2 = 0.9
    mEQP(6, 1).Koeff3 = 0.83
    mEQP(6, 1).Phi = 0.75

    mEQP(6, 2).BHD = 60
    mEQP(6, 2).H1 = 10
    mEQP(6, 2).H2 = 50
    mEQP(6, 2).Koeff1 = 0.65
    mEQP(6, 2).Koeff2 = 0.87
    mEQP(6, 2).Koeff3 = 0.82
    mEQP(6, 2).Phi = 0

    mEQP(7, 1).BHD = 20
    mEQP(7, 1).H1 = 10
    mEQP(7, 1).H2 = 50
    mEQP(7, 1).Koeff1 = 0.7
    mEQP(7, 1).Koeff2 = 0.85
    mEQP(7, 1).Koeff3 = 0.84
    mEQP(7, 1).Phi = 0.75

    mEQP(7, 2).BHD = 60
    mEQP(7, 2).H1 = 10
    mEQP(7, 2).H2 = 50
    mEQP(7, 2).Koeff1 = 0.675
    mEQP(7, 2).Koeff2 = 0.84
    mEQP(7, 2).Koeff3 = 0.825
    mEQP(7, 2).Phi = 0

    mEQP(8, 1).BHD = 20
    mEQP(8, 1).H1 = 10
    mEQP(8, 1).H2 = 50
    mEQP(8, 1).Koeff1 = 0.775
    mEQP(8, 1).Koeff2 = 0.85
    mEQP(8, 1).Koeff3 = 0.81
    mEQP(8, 1).Phi = 1

    mEQP(8, 2).BHD = 60
    mEQP(8, 2).H1 = 10
    mEQP(8, 2).H2 = 50
    mEQP(8, 2).Koeff1 = 0.725
    mEQP(8, 2).Koeff2 = 0.8
    mEQP(8, 2).Koeff3 = 0.76
    mEQP(8, 2).Phi = 0

    ' For codes 1 to 7, column 3 is 1 with deviation 0 in column 6, so a mean of 1 has no spread
    ' and every quantile of it equals 1.
    SQP(1, 1) = 0.5
    SQP(1, 2) = 0.75
    SQP(1, 3) = 1
    SQP(1, 4) = 0.25
    SQP(1, 5) = 0.07
    SQP(1, 6) = 0

    SQP(2, 1) = 0.5
    SQP(2, 2) = 0.75
    SQP(2, 3) = 1
    SQP(2, 4) = 0.25
    SQP(2, 5) = 0.08
    SQP(2, 6) = 0

    SQP(3, 1) = 0.5
    SQP(3, 2) = 0.75
    SQP(3, 3) = 1
    SQP(3, 4) = 0.25
    SQP(3, 5) = 0.06
    SQP(3, 6) = 0

    SQP(4, 1) = 0.5
    SQP(4, 2) = 0.75
    SQP(4, 3) = 1
    SQP(4, 4) = 0.3
    SQP(4, 5) = 0.055
    SQP(4, 6) = 0

    SQP(5, 1) = 0.5
    SQP(5, 2) = 0.75
    SQP(5, 3) = 1
    SQP(5, 4) = 0.2
    SQP(5, 5) = 0.06
    SQP(5, 6) = 0

    SQP(6, 1) = 0.5
    SQP(6, 2) = 0.75
    SQP(6, 3) = 1
    SQP(6, 4) = 0.3
    SQP(6, 5) = 0.09
    SQP(6, 6) = 0

    SQP(7, 1) = 0.5
    SQP(7, 2) = 0.8
    SQP(7, 3) = 1
    SQP(7, 4) = 0.25
    SQP(7, 5) = 0.07
    SQP(7, 6) = 0

    SQP(8, 1) = 0.5
    SQP(8, 2) = 0.8
    SQP(8, 3) = 1
    ' Code 8's three deviations are nearly equal, which keeps its spread close to 0.03 over the
    ' whole range.
    SQP(8, 4) = 0.03001
    SQP(8, 5) = 0.03
    SQP(8, 6) = 0.02999

  End Sub

End Class
