''' <summary>
''' One tree as a caller uses the library: species 1, D1 30 cm at 1.3 m, height 25 m, form group 1,
''' form class 10; volumes without bark for bark species 1.
''' </summary>
Module Program
    Sub Main()
        Dim Baum As New SchaftForm
        Dim Fehler As Integer

        Baum.SetSchaft(1, 30.0F, 1.3F, 25.0F, 1, 10, Fehler)
        Console.WriteLine("Fehler: {0}", Fehler)
        Console.WriteLine("Q03: {0:F4}", Baum.Qu03)
        For Each Hx As Single In {0.5F, 1.3F, 5.0F, 10.0F, 15.0F, 20.0F}
            Console.WriteLine("Diameter at {0,4:F1} m: {1:F2} cm", Hx, Baum.GetSchaftDx(Hx))
        Next
        Console.WriteLine("Height at 7 cm: {0:F2} m", Baum.GetHoeheDerbholzGrenze(7))
        Console.WriteLine("Volume with bark: {0:F4} m3", Baum.GetSchaftVolSekEfmmR())
        Console.WriteLine("Volume without bark: {0:F4} m3", Baum.GetSchaftVolSekEfmoR(1))
    End Sub
End Module
