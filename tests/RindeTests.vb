''' <summary>
''' Rinde takes the bark off a diameter by species and by stem section.
''' </summary>
Public Class RindeTests

    <Fact>
    Public Sub DuOhneRindeUsesTheSectionOfTheHeight()
        Dim Rinde As New Rinde
        ' Lower stem: 1.3 m of a 30 m tree.
        Assert.Equal(38.03F, Rinde.DuOhneRinde_cm(1, 30, 1.3F, 40), 2)
        ' Half height and upper third of a 40 m tree, species 1 at D 40 cm.
        Assert.Equal(37.88F, Rinde.DuOhneRinde_cm(1, 40, 20, 40), 2)
        Assert.Equal(37.66F, Rinde.DuOhneRinde_cm(1, 40, 30, 40), 2)
        Assert.Throws(Of IndexOutOfRangeException)(Function() Rinde.DuOhneRinde_cm(29, 30, 1.3F, 40))
    End Sub

End Class
