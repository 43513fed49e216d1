' Declares what a Schaft implementation offers: three SetSchaft overloads that take BaCodeSchaft,
' d1_cm, h1_m and hoehe_m plus shape data and report through the ByRef Fehler, conversions between
' a height and a diameter, volume getters, and the Qu03 and D005 properties. The lookups and
' volume getters take no measurements of their own, so they can only work from state that an
' implementation keeps from an earlier SetSchaft call or property assignment.
Option Explicit On

Public Interface IfvaSchaftform
  Function GetHoeheDerbholzGrenze(ByVal DuDerbholzgrenze_cmmR As Single) As Single
  Function GetSchaftDx(ByVal Hx As Single) As Single
  Function GetSchaftHx(ByVal DmitRinde_cm As Single) As Single
  ''' <summary>
  ''' This overload differs from the one above by its leading Integer BaCodeRinde, and it takes
  ''' DohneRinde_cm instead of DmitRinde_cm.
  ''' </summary>
  Function GetSchaftHx(ByVal BaCodeRinde As Integer, ByVal DohneRinde_cm As Single) As Single

  Function GetSchaftVolSekEfmmR() As Single
  Function GetSchaftVolSekEfmmR(ByVal ZopfDurchmesser_cmmR As Single) As Single
  Function GetSchaftVolSekEfmmR( _
    ByVal ZopfDurchmesser_cmmR As Single, _
    ByVal LaengeXHolz_m As Single) As Single
  ''' <summary>
  ''' Each oR volume getter mirrors an mmR getter with an extra leading BaCodeRinde, named like the
  ''' parameter of IfvaRinde.DuOhneRinde_cm.
  ''' </summary>
  Function GetSchaftVolSekEfmoR(ByVal BaCodeRinde As Integer) As Single
  Function GetSchaftVolSekEfmoR( _
    ByVal BaCodeRinde As Integer, _
    ByVal ZopfDurchmesser_cmmR As Single) As Single
  Function GetSchaftVolSekEfmoR( _
    ByVal BaCodeRinde As Integer, _
    ByVal ZopfDurchmesser_cmmR As Single, _
    ByVal LaengeXHolz_m As Single) As Single
  Function GetSchaftVolSekTeilEfmmR( _
    ByVal EndHoehe_m As Single, _
    ByVal AnfangsHoehe_m As Single, _
    ByVal FlagLaengenZugabe As Boolean, _
    ByVal FlagWaldRundung As Boolean) As Single
  Function GetSchaftVolSekTeilEfmoR( _
    ByVal BaCodeRinde As Integer, _
    ByVal EndHoehe_m As Single, _
    ByVal AnfangsHoehe_m As Single, _
    ByVal FlagLaengenZugabe As Boolean, _
    ByVal FlagWaldRundung As Boolean) As Single
  Function GetSchaftVolSekVfm(ByVal DerbholzGrenze_cmmR As Single) As Single
  Function GetSchaftVolumen(ByVal Laenge_m As Single, ByVal dm_cm As Single) As Single
  Property Qu03() As Single
  Property D005() As Single
  Sub Formigkeitszahl(ByVal BaForm As Integer, ByRef FormStufe As Integer, ByRef Formzahl As Single)
  Sub SetSchaft( _
    ByVal BaCodeSchaft As Integer, _
    ByVal d1_cm As Single, _
    ByVal h1_m As Single, _
    ByVal hoehe_m As Single, _
    ByVal baForm As Integer, _
    ByVal FormStufe As Integer, _
    ByRef Fehler As Integer)
  Sub SetSchaft( _
    ByVal BaCodeSchaft As Integer, _
    ByVal d1_cm As Single, _
    ByVal h1_m As Single, _
    ByVal hoehe_m As Single, _
    ByVal Q03ein As Single, _
    ByRef Fehler As Integer)
  ''' <summary>
  ''' This overload and the first both take seven parameters. Integer arguments in positions five
  ''' and six match the first overload exactly, while Single arguments select this one.
  ''' </summary>
  Sub SetSchaft( _
    ByVal BaCodeSchaft As Integer, _
    ByVal d1_cm As Single, _
    ByVal h1_m As Single, _
    ByVal d2_cm As Single, _
    ByVal h2_m As Single, _
    ByVal hoehe_m As Single, _
    ByRef Fehler As Integer)

End Interface
