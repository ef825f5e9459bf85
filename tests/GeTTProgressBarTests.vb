''' <summary>
''' Checks that the bar refuses a Value above its Maximum and a Maximum below its current Value,
''' keeping the previous setting in both cases.
''' </summary>
Public Class GeTTProgressBarTests

    <Fact>
    Public Sub KeepsValueWithinMaximum()
        Dim bar As New GeTTProgressBar With {.Value = 40}
        bar.Value = 101
        Assert.Equal(40, bar.Value)
        bar.Value = 100
        Assert.Equal(100, bar.Value)
        bar.Maximum = 99
        Assert.Equal(100, bar.Maximum)
        bar.Value = 10
        bar.Maximum = 50
        Assert.Equal(50, bar.Maximum)
    End Sub

End Class
