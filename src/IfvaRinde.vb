''' <summary>
''' Gives DuOhneRinde_cm from BaCodeRinde, HoeheGesamt_m, Hx_m and D_cmmR.
''' </summary>
Public Interface IfvaRinde
  Function DuOhneRinde_cm(ByVal BaCodeRinde As Integer, _
    ByVal HoeheGesamt_m As Single, _
    ByVal Hx_m As Single, _
    ByVal D_cmmR As Single) As Single
End Interface
