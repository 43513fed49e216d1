''' <summary>
''' Computes Q03 from code, stage, diameter and height; maps a value back to a stage.
''' </summary>
Public Interface IfvaFormQ03
  Function GetQ03( _
    ByVal BaCodeForm As Integer, _
    ByVal FormigkeitStufe As Integer, _
    ByVal BHD_cm As Single, _
    ByVal Hoehe_m As Single) As Single
  Function GetFormstufe(ByVal Formzahl As Single) As Integer
End Interface
