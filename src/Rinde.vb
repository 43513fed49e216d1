''' <summary>
''' Converts a stem diameter measured over bark into the diameter under bark, for a given species
''' code and measuring height. DuOhneRinde_cm refills the coefficient table mRin through
''' DatablockRinde on every call. It then places the measuring height into one of three stem
''' sections by its relative position below the tree top. Finally it evaluates a bark-thickness
''' polynomial in the over-bark diameter, using that species and section row. The table is the only
''' state and only DatablockRinde fills it, so nothing may read mRin before DuOhneRinde_cm has run
''' once.
''' </summary>
Public Class Rinde
    Implements IfvaRinde
    ''' <summary>
    ''' Nba is both the upper bound of the species dimension and the index of the last table row;
    ''' NSektion bounds the section and coefficient dimensions. VB array bounds are inclusive, so
    ''' every dimension also has an index 0 that DatablockRinde never fills.
    ''' </summary>
    Private Const Nba As Integer = 28, NSektion As Integer = 4
    ''' <summary>
    ''' Indexed as (species code, section, coefficient). The elements are Object holding Double
    ''' literals, so the bark formula is evaluated with late binding. A species code outside 0 to 28
    ''' throws an index exception.
    ''' </summary>
    Private mRin(Nba, NSektion, NSektion) As Object
    '    D U     dm_r = d - (Ric + Rhc * d + Rqc * d * d) * 0.1


    Public Function DuOhneRinde_cm(ByVal BaCodeRinde As Integer, ByVal HoeheGesamt_m As Single, ByVal Hx_m As Single, ByVal D_cmmR As Single) As Single Implements IfvaRinde.DuOhneRinde_cm

        ' Rewrites every table entry on each call. The constructor is empty, so this call is what
        ' makes the table usable, and the assignments are repeated every time.
        Call DatablockRinde()
        ' Fraction of the total height lying above the measuring point: 1 at the stem base, 0 at
        ' the top. Example for a 30 m tree: Hx 1.3 m gives 0.957, Hx 15 m gives 0.5, Hx 20 m gives
        ' 0.333. A total height of 0 yields an infinity or NaN here rather than an exception.
        Dim RelativeHoehe As Single = 1.0F - Hx_m / HoeheGesamt_m
        Dim RindenDicke As Single, Sektion As Integer
        ' Values above 0.7 use section 1, values below 0.4 use section 3, and the closed range 0.4
        ' to 0.7 uses section 2; the examples above select 1, 2 and 3. Section 4 is never chosen
        ' here, so its rows go unused by this method.
        Select Case RelativeHoehe
            ' Hx greater than the total height gives a negative value and lands here. So does a
            ' positive Hx with a total height of 0, which gives negative infinity. If both heights
            ' are 0, NaN fails both comparisons and falls to Case Else, section 2.
            Case Is < 0.4F
                Sektion = 3
            ' A negative Hx makes the value exceed 1 and still selects section 1.
            Case Is > 0.7F
                Sektion = 1
            Case Else
                Sektion = 2
        End Select
        ' Coefficients 1 to 3 are the constant, linear and quadratic terms; coefficient 4 is
        ' stored but not read. Example for species 1, section 1, D 40 cm: 1.5554 + 0.55475·40 −
        ' 0.00255·1600 = 19.665, and scaling by 0.1 gives 1.967.
        RindenDicke = (mRin(BaCodeRinde, Sektion, 1) + mRin(BaCodeRinde, Sektion, 2) * D_cmmR + mRin(BaCodeRinde, Sektion, 3) * D_cmmR * D_cmmR) * 0.1
        ' Continuing the example, 40 − 1.967 returns about 38.03 cm, narrowed to Single. If the
        ' bracket is negative, which a negative constant at a small diameter can cause, the result
        ' is larger than the input.
        Return D_cmmR - RindenDicke
    End Function
    ''' <summary>
    ''' Empty, so every mRin element stays Nothing until the first DuOhneRinde_cm call.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills rows 1 to Nba for sections 1 to 4 and coefficients 1 to 4. It always writes the same
    ''' literals, so repeated calls leave the table unchanged.
    ''' </summary>
    Private Sub DatablockRinde()

        ' Every non-zero third coefficient in this table, such as this species', is negative. In
        ' those rows the bark term grows more slowly at large diameters.
        mRin(1, 1, 1) = 1.5554 : mRin(1, 1, 2) = 0.55475 : mRin(1, 1, 3) = -0.00255 : mRin(1, 1, 4) = 0
        mRin(1, 2, 1) = 0.82652 : mRin(1, 2, 2) = 0.59424 : mRin(1, 2, 3) = -0.00212 : mRin(1, 2, 4) = 0
        mRin(1, 3, 1) = 0.1744 : mRin(1, 3, 2) = 0.67905 : mRin(1, 3, 3) = -0.00247 : mRin(1, 3, 4) = 0
        mRin(1, 4, 1) = 0.85149 : mRin(1, 4, 2) = 0.60934 : mRin(1, 4, 3) = -0.00228 : mRin(1, 4, 4) = 0
        ' Rows whose third coefficient is 0 make bark thickness linear in the diameter.
        mRin(2, 1, 1) = 1.67703 : mRin(2, 1, 2) = 0.56074 : mRin(2, 1, 3) = 0 : mRin(2, 1, 4) = 0
        mRin(2, 2, 1) = 0.82802 : mRin(2, 2, 2) = 0.62504 : mRin(2, 2, 3) = 0 : mRin(2, 2, 4) = 0
        mRin(2, 3, 1) = 0.67058 : mRin(2, 3, 2) = 0.68492 : mRin(2, 3, 3) = 0 : mRin(2, 3, 4) = 0
        mRin(2, 4, 1) = 1.76896 : mRin(2, 4, 2) = 0.59175 : mRin(2, 4, 3) = 0 : mRin(2, 4, 4) = 0
        mRin(3, 1, 1) = 0.26442 : mRin(3, 1, 2) = 0.84153 : mRin(3, 1, 3) = -0.00233 : mRin(3, 1, 4) = 0
        mRin(3, 2, 1) = -0.7813 : mRin(3, 2, 2) = 0.80713 : mRin(3, 2, 3) = -0.0029 : mRin(3, 2, 4) = 0
        mRin(3, 3, 1) = -1.28853 : mRin(3, 3, 2) = 0.82882 : mRin(3, 3, 3) = -0.00354 : mRin(3, 3, 4) = 0
        mRin(3, 4, 1) = -2.13785 : mRin(3, 4, 2) = 0.91597 : mRin(3, 4, 3) = -0.00375 : mRin(3, 4, 4) = 0
        mRin(4, 1, 1) = 5.43367 : mRin(4, 1, 2) = 0.62571 : mRin(4, 1, 3) = 0 : mRin(4, 1, 4) = 0
        mRin(4, 2, 1) = 0.05652 : mRin(4, 2, 2) = 0.56149 : mRin(4, 2, 3) = 0 : mRin(4, 2, 4) = 0
        mRin(4, 3, 1) = 4.17891 : mRin(4, 3, 2) = 0.22292 : mRin(4, 3, 3) = 0 : mRin(4, 3, 4) = 0
        mRin(4, 4, 1) = 1.59099 : mRin(4, 4, 2) = 0.50146 : mRin(4, 4, 3) = 0 : mRin(4, 4, 4) = 0
        mRin(5, 1, 1) = 1.63833 : mRin(5, 1, 2) = 0.7933 : mRin(5, 1, 3) = -0.01024 : mRin(5, 1, 4) = 0
        mRin(5, 2, 1) = 1.87531 : mRin(5, 2, 2) = 0.66048 : mRin(5, 2, 3) = -0.00701 : mRin(5, 2, 4) = 0
        mRin(5, 3, 1) = -3.23264 : mRin(5, 3, 2) = 0.99143 : mRin(5, 3, 3) = -0.01183 : mRin(5, 3, 4) = 0
        mRin(5, 4, 1) = 0.05167 : mRin(5, 4, 2) = 0.81782 : mRin(5, 4, 3) = -0.00968 : mRin(5, 4, 4) = 0
        mRin(6, 1, 1) = 4.17426 : mRin(6, 1, 2) = 0.99857 : mRin(6, 1, 3) = 0 : mRin(6, 1, 4) = 0
        mRin(6, 2, 1) = 1.2123 : mRin(6, 2, 2) = 1.08527 : mRin(6, 2, 3) = 0 : mRin(6, 2, 4) = 0
        mRin(6, 3, 1) = 1.24887 : mRin(6, 3, 2) = 1.20858 : mRin(6, 3, 3) = 0 : mRin(6, 3, 4) = 0
        mRin(6, 4, 1) = 3.58012 : mRin(6, 4, 2) = 1.03147 : mRin(6, 4, 3) = 0 : mRin(6, 4, 4) = 0
        mRin(7, 1, 1) = -8.04088 : mRin(7, 1, 2) = 1.38585 : mRin(7, 1, 3) = 0 : mRin(7, 1, 4) = 0
        mRin(7, 2, 1) = -3.47512 : mRin(7, 2, 2) = 1.23849 : mRin(7, 2, 3) = 0 : mRin(7, 2, 4) = 0
        mRin(7, 3, 1) = -15.26157 : mRin(7, 3, 2) = 1.94338 : mRin(7, 3, 3) = 0 : mRin(7, 3, 4) = 0
        mRin(7, 4, 1) = -3.77073 : mRin(7, 4, 2) = 1.2996 : mRin(7, 4, 3) = 0 : mRin(7, 4, 4) = 0
        mRin(8, 1, 1) = 10.72482 : mRin(8, 1, 2) = 1.02208 : mRin(8, 1, 3) = 0 : mRin(8, 1, 4) = 0
        mRin(8, 2, 1) = 11.00729 : mRin(8, 2, 2) = 0.80471 : mRin(8, 2, 3) = 0 : mRin(8, 2, 4) = 0
        mRin(8, 3, 1) = 10.30825 : mRin(8, 3, 2) = 0.72255 : mRin(8, 3, 3) = 0 : mRin(8, 3, 4) = 0
        mRin(8, 4, 1) = 5.27169 : mRin(8, 4, 2) = 1.12602 : mRin(8, 4, 3) = 0 : mRin(8, 4, 4) = 0
        mRin(9, 1, 1) = 4.67218 : mRin(9, 1, 2) = 0.52074 : mRin(9, 1, 3) = 0 : mRin(9, 1, 4) = 0
        mRin(9, 2, 1) = 4.83026 : mRin(9, 2, 2) = 0.44885 : mRin(9, 2, 3) = 0 : mRin(9, 2, 4) = 0
        mRin(9, 3, 1) = 4.06786 : mRin(9, 3, 2) = 0.46533 : mRin(9, 3, 3) = 0 : mRin(9, 3, 4) = 0
        mRin(9, 4, 1) = 3.63666 : mRin(9, 4, 2) = 0.50782 : mRin(9, 4, 3) = 0 : mRin(9, 4, 4) = 0
        mRin(10, 1, 1) = 1.97733 : mRin(10, 1, 2) = 0.28119 : mRin(10, 1, 3) = 0 : mRin(10, 1, 4) = 0
        mRin(10, 2, 1) = 2.25734 : mRin(10, 2, 2) = 0.29724 : mRin(10, 2, 3) = 0 : mRin(10, 2, 4) = 0
        mRin(10, 3, 1) = 2.69794 : mRin(10, 3, 2) = 0.31096 : mRin(10, 3, 3) = 0 : mRin(10, 3, 4) = 0
        mRin(10, 4, 1) = 2.61029 : mRin(10, 4, 2) = 0.28522 : mRin(10, 4, 3) = 0 : mRin(10, 4, 4) = 0
        mRin(11, 1, 1) = 9.10974 : mRin(11, 1, 2) = 0.66266 : mRin(11, 1, 3) = 0 : mRin(11, 1, 4) = 0
        mRin(11, 2, 1) = 8.94454 : mRin(11, 2, 2) = 0.71505 : mRin(11, 2, 3) = 0 : mRin(11, 2, 4) = 0
        mRin(11, 3, 1) = 9.88377 : mRin(11, 3, 2) = 0.75877 : mRin(11, 3, 3) = 0 : mRin(11, 3, 4) = 0
        mRin(11, 4, 1) = 10.18342 : mRin(11, 4, 2) = 0.68997 : mRin(11, 4, 3) = 0 : mRin(11, 4, 4) = 0
        mRin(12, 1, 1) = 11.90259 : mRin(12, 1, 2) = 0.74264 : mRin(12, 1, 3) = 0 : mRin(12, 1, 4) = 0
        mRin(12, 2, 1) = 12.80219 : mRin(12, 2, 2) = 0.75623 : mRin(12, 2, 3) = 0 : mRin(12, 2, 4) = 0
        mRin(12, 3, 1) = 13.54592 : mRin(12, 3, 2) = 0.78294 : mRin(12, 3, 3) = 0 : mRin(12, 3, 4) = 0
        mRin(12, 4, 1) = 14.31589 : mRin(12, 4, 2) = 0.72699 : mRin(12, 4, 3) = 0 : mRin(12, 4, 4) = 0
        mRin(13, 1, 1) = 6.53655 : mRin(13, 1, 2) = 0.58931 : mRin(13, 1, 3) = 0 : mRin(13, 1, 4) = 0
        mRin(13, 2, 1) = 7.41153 : mRin(13, 2, 2) = 0.61954 : mRin(13, 2, 3) = 0 : mRin(13, 2, 4) = 0
        mRin(13, 3, 1) = 9.30269 : mRin(13, 3, 2) = 0.64363 : mRin(13, 3, 3) = 0 : mRin(13, 3, 4) = 0
        mRin(13, 4, 1) = 9.88855 : mRin(13, 4, 2) = 0.56734 : mRin(13, 4, 3) = 0 : mRin(13, 4, 4) = 0
        mRin(14, 1, 1) = -1.84576 : mRin(14, 1, 2) = 0.8692 : mRin(14, 1, 3) = -0.00523 : mRin(14, 1, 4) = 0
        mRin(14, 2, 1) = -3.98295 : mRin(14, 2, 2) = 0.95987 : mRin(14, 2, 3) = -0.00616 : mRin(14, 2, 4) = 0
        mRin(14, 3, 1) = -3.44335 : mRin(14, 3, 2) = 0.97132 : mRin(14, 3, 3) = -0.0063 : mRin(14, 3, 4) = 0
        mRin(14, 4, 1) = -3.19581 : mRin(14, 4, 2) = 0.93891 : mRin(14, 4, 3) = -0.00596 : mRin(14, 4, 4) = 0
        mRin(15, 1, 1) = -0.60951 : mRin(15, 1, 2) = 0.64014 : mRin(15, 1, 3) = -0.00329 : mRin(15, 1, 4) = 0
        mRin(15, 2, 1) = -3.53373 : mRin(15, 2, 2) = 0.91611 : mRin(15, 2, 3) = -0.00707 : mRin(15, 2, 4) = 0
        mRin(15, 3, 1) = -4.573 : mRin(15, 3, 2) = 1.06506 : mRin(15, 3, 3) = -0.00929 : mRin(15, 3, 4) = 0
        mRin(15, 4, 1) = -0.62466 : mRin(15, 4, 2) = 0.73312 : mRin(15, 4, 3) = -0.00482 : mRin(15, 4, 4) = 0
        mRin(16, 1, 1) = 2.26031 : mRin(16, 1, 2) = 0.60113 : mRin(16, 1, 3) = 0 : mRin(16, 1, 4) = 0
        mRin(16, 2, 1) = 0.38145 : mRin(16, 2, 2) = 0.68665 : mRin(16, 2, 3) = 0 : mRin(16, 2, 4) = 0
        mRin(16, 3, 1) = 0.32491 : mRin(16, 3, 2) = 0.72416 : mRin(16, 3, 3) = 0 : mRin(16, 3, 4) = 0
        mRin(16, 4, 1) = 1.39565 : mRin(16, 4, 2) = 0.65024 : mRin(16, 4, 3) = 0 : mRin(16, 4, 4) = 0
        mRin(17, 1, 1) = -1.14181 : mRin(17, 1, 2) = 0.96466 : mRin(17, 1, 3) = -0.00432 : mRin(17, 1, 4) = 0
        mRin(17, 2, 1) = -8.40201 : mRin(17, 2, 2) = 1.41083 : mRin(17, 2, 3) = -0.00964 : mRin(17, 2, 4) = 0
        mRin(17, 3, 1) = -3.62803 : mRin(17, 3, 2) = 1.21051 : mRin(17, 3, 3) = -0.00777 : mRin(17, 3, 4) = 0
        mRin(17, 4, 1) = -7.97623 : mRin(17, 4, 2) = 1.40182 : mRin(17, 4, 3) = -0.01011 : mRin(17, 4, 4) = 0
        mRin(18, 1, 1) = 5.03406 : mRin(18, 1, 2) = 0.28277 : mRin(18, 1, 3) = 0 : mRin(18, 1, 4) = 0
        mRin(18, 2, 1) = 9.12572 : mRin(18, 2, 2) = 0.16002 : mRin(18, 2, 3) = 0 : mRin(18, 2, 4) = 0
        mRin(18, 3, 1) = 6.96653 : mRin(18, 3, 2) = 0.24105 : mRin(18, 3, 3) = 0 : mRin(18, 3, 4) = 0
        mRin(18, 4, 1) = 7.47159 : mRin(18, 4, 2) = 0.20957 : mRin(18, 4, 3) = 0 : mRin(18, 4, 4) = 0
        mRin(19, 1, 1) = -0.27505 : mRin(19, 1, 2) = 1.5882 : mRin(19, 1, 3) = 0 : mRin(19, 1, 4) = 0
        mRin(19, 2, 1) = -3.25513 : mRin(19, 2, 2) = 1.70546 : mRin(19, 2, 3) = 0 : mRin(19, 2, 4) = 0
        mRin(19, 3, 1) = -3.85748 : mRin(19, 3, 2) = 1.81024 : mRin(19, 3, 3) = 0 : mRin(19, 3, 4) = 0
        mRin(19, 4, 1) = -2.57381 : mRin(19, 4, 2) = 1.69622 : mRin(19, 4, 3) = 0 : mRin(19, 4, 4) = 0
        mRin(20, 1, 1) = 8.18895 : mRin(20, 1, 2) = 0.84696 : mRin(20, 1, 3) = 0 : mRin(20, 1, 4) = 0
        mRin(20, 2, 1) = 8.61699 : mRin(20, 2, 2) = 0.8878 : mRin(20, 2, 3) = 0 : mRin(20, 2, 4) = 0
        mRin(20, 3, 1) = 5.61794 : mRin(20, 3, 2) = 1.0613 : mRin(20, 3, 3) = 0 : mRin(20, 3, 4) = 0
        mRin(20, 4, 1) = 8.26574 : mRin(20, 4, 2) = 0.89505 : mRin(20, 4, 3) = 0 : mRin(20, 4, 4) = 0
        mRin(21, 1, 1) = -2.11471 : mRin(21, 1, 2) = 0.94927 : mRin(21, 1, 3) = 0 : mRin(21, 1, 4) = 0
        mRin(21, 2, 1) = 1.59351 : mRin(21, 2, 2) = 0.77363 : mRin(21, 2, 3) = 0 : mRin(21, 2, 4) = 0
        mRin(21, 3, 1) = 3.77295 : mRin(21, 3, 2) = 0.69716 : mRin(21, 3, 3) = 0 : mRin(21, 3, 4) = 0
        mRin(21, 4, 1) = 1.63138 : mRin(21, 4, 2) = 0.78958 : mRin(21, 4, 3) = 0 : mRin(21, 4, 4) = 0
        mRin(22, 1, 1) = 14.26657 : mRin(22, 1, 2) = 0.77462 : mRin(22, 1, 3) = 0 : mRin(22, 1, 4) = 0
        mRin(22, 2, 1) = 6.75576 : mRin(22, 2, 2) = 0.90682 : mRin(22, 2, 3) = 0 : mRin(22, 2, 4) = 0
        mRin(22, 3, 1) = 8.66612 : mRin(22, 3, 2) = 0.90762 : mRin(22, 3, 3) = 0 : mRin(22, 3, 4) = 0
        mRin(22, 4, 1) = 12.74678 : mRin(22, 4, 2) = 0.79624 : mRin(22, 4, 3) = 0 : mRin(22, 4, 4) = 0
        mRin(23, 1, 1) = 0.59848 : mRin(23, 1, 2) = 1.20446 : mRin(23, 1, 3) = -0.00622 : mRin(23, 1, 4) = 0
        mRin(23, 2, 1) = 0.66922 : mRin(23, 2, 2) = 1.09135 : mRin(23, 2, 3) = -0.0048 : mRin(23, 2, 4) = 0
        mRin(23, 3, 1) = -5.09109 : mRin(23, 3, 2) = 1.35474 : mRin(23, 3, 3) = -0.00771 : mRin(23, 3, 4) = 0
        mRin(23, 4, 1) = -1.26961 : mRin(23, 4, 2) = 1.21661 : mRin(23, 4, 3) = -0.00624 : mRin(23, 4, 4) = 0
        mRin(24, 1, 1) = -3.6315 : mRin(24, 1, 2) = 1.20021 : mRin(24, 1, 3) = -0.00481 : mRin(24, 1, 4) = 0
        mRin(24, 2, 1) = -4.36578 : mRin(24, 2, 2) = 1.13876 : mRin(24, 2, 3) = -0.00394 : mRin(24, 2, 4) = 0
        mRin(24, 3, 1) = -8.28526 : mRin(24, 3, 2) = 1.42238 : mRin(24, 3, 3) = -0.0072 : mRin(24, 3, 4) = 0
        mRin(24, 4, 1) = -3.682 : mRin(24, 4, 2) = 1.2109 : mRin(24, 4, 3) = -0.00514 : mRin(24, 4, 4) = 0
        mRin(25, 1, 1) = 10.09257 : mRin(25, 1, 2) = 0.65481 : mRin(25, 1, 3) = 0 : mRin(25, 1, 4) = 0
        mRin(25, 2, 1) = 7.88366 : mRin(25, 2, 2) = 0.63141 : mRin(25, 2, 3) = 0 : mRin(25, 2, 4) = 0
        mRin(25, 3, 1) = 3.63461 : mRin(25, 3, 2) = 0.727 : mRin(25, 3, 3) = 0 : mRin(25, 3, 4) = 0
        mRin(25, 4, 1) = 7.20165 : mRin(25, 4, 2) = 0.6711 : mRin(25, 4, 3) = 0 : mRin(25, 4, 4) = 0
        mRin(26, 1, 1) = 4.54768 : mRin(26, 1, 2) = 0.52967 : mRin(26, 1, 3) = 0 : mRin(26, 1, 4) = 0
        mRin(26, 2, 1) = 2.02813 : mRin(26, 2, 2) = 0.66068 : mRin(26, 2, 3) = 0 : mRin(26, 2, 4) = 0
        mRin(26, 3, 1) = 1.54289 : mRin(26, 3, 2) = 0.73426 : mRin(26, 3, 3) = 0 : mRin(26, 3, 4) = 0
        mRin(26, 4, 1) = 4.05603 : mRin(26, 4, 2) = 0.5808 : mRin(26, 4, 3) = 0 : mRin(26, 4, 4) = 0
        mRin(27, 1, 1) = 6.68053 : mRin(27, 1, 2) = 0.42792 : mRin(27, 1, 3) = 0 : mRin(27, 1, 4) = 0
        mRin(27, 2, 1) = 4.81679 : mRin(27, 2, 2) = 0.50288 : mRin(27, 2, 3) = 0 : mRin(27, 2, 4) = 0
        mRin(27, 3, 1) = 6.39906 : mRin(27, 3, 2) = 0.50162 : mRin(27, 3, 3) = 0 : mRin(27, 3, 4) = 0
        mRin(27, 4, 1) = 7.43957 : mRin(27, 4, 2) = 0.43244 : mRin(27, 4, 3) = 0 : mRin(27, 4, 4) = 0
        ' Row Nba is the last species code, 28; changing Nba moves this row and resizes the array
        ' together.
        mRin(Nba, 1, 1) = 7.33868 : mRin(Nba, 1, 2) = 0.82437 : mRin(Nba, 1, 3) = 0 : mRin(Nba, 1, 4) = 0
        mRin(Nba, 2, 1) = 8.02746 : mRin(Nba, 2, 2) = 0.8303 : mRin(Nba, 2, 3) = 0 : mRin(Nba, 2, 4) = 0
        mRin(Nba, 3, 1) = 8.35663 : mRin(Nba, 3, 2) = 0.90946 : mRin(Nba, 3, 3) = 0 : mRin(Nba, 3, 4) = 0
        mRin(Nba, 4, 1) = 8.05239 : mRin(Nba, 4, 2) = 0.8491 : mRin(Nba, 4, 3) = 0 : mRin(Nba, 4, 4) = 0


    End Sub
End Class
