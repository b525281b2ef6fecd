Imports update
Imports update.函数

Public Class UtilitiesTests
    <Fact>
    Sub DelayWaitsAtLeastTheGivenMilliseconds()
        Dim vWatch As Stopwatch = Stopwatch.StartNew()
        Utilities.Delay(300)
        Assert.InRange(vWatch.ElapsedMilliseconds, 300, 5000)
    End Sub
End Class
