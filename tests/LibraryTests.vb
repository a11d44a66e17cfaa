Imports System.IO
Imports System.Reflection
Imports Xunit

Public Class LibraryTests

    <Fact>
    Public Sub GarbageCollectorDeletesExpiredFile()
        Dim Root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "gc" & Guid.NewGuid.ToString("N"))).FullName
        Dim Expired = Path.Combine(Root, "old.tmp"), Fresh = Path.Combine(Root, "new.tmp")
        File.WriteAllText(Expired, "x") : File.WriteAllText(Fresh, "x")
        Dim Gc As New GarbageCollector.GarbageCollector(Root, 90)
        Gc.AddFile(Expired, -2)
        Gc.AddFile(Fresh)
        ' One tick of the collector's timer.
        Dim Tick = GetType(GarbageCollector.GarbageCollector).GetMethod("HandleTimer", BindingFlags.NonPublic Or BindingFlags.Instance)
        Tick.Invoke(Gc, {New Timers.Timer, Nothing})
        Assert.False(File.Exists(Expired))
        Assert.True(File.Exists(Fresh))
        Assert.Equal(1L, Gc.FileCount)
        ' The list of tracked files survives a restart.
        Assert.Equal(1L, New GarbageCollector.GarbageCollector(Root, 90).FileCount)
    End Sub

    <Fact>
    Public Sub UnitTimingSumsUnitsPerName()
        Dim Timer As New Unit_Timing.UnitTiming
        For Each Pause In {20, 60}
            Timer.StartUnit("Copy")
            Threading.Thread.Sleep(Pause)
            Timer.EndUnit("COPY")
        Next
        Timer.StartUnit("Rename")
        Timer.StopAllUnits()
        Dim Info = Timer.GetAllUnitInfo()
        Assert.Equal({"copy", "rename"}, Info.Select(Function(I) I.UnitName).ToArray)
        Dim Copy = Info(0)
        Assert.Equal(2, Copy.NumberOf)
        Assert.True(Copy.MinTime.TotalMilliseconds >= 15 AndAlso Copy.MaxTime.TotalMilliseconds >= 55)
        Assert.True(Copy.MinTime < Copy.MaxTime)
        Assert.Equal(Copy.MinTime + Copy.MaxTime, Copy.TotalTime)
        Assert.Equal(Copy.TotalTime.Ticks \ 2, Copy.AverageTime.Ticks)
        Assert.Equal(1, Info(1).NumberOf)
    End Sub

End Class

Public Class SmartListboxTests

    <Fact>
    Public Sub ListOperations()
        Using List As New MigrationMaster.SmartListbox
            List.Add("Alpha", 7)
            List.FromDelimitedString("Beta|Gamma", "|", False)
            Assert.Equal("Alpha,Beta,Gamma", List.AsDelimitedString())
            Assert.Equal(7, List.Key("Alpha"))

            ' Moving works on the selected item.
            List.EnsureVisible("gam")
            List.MoveItemUp(2)
            Assert.Equal("Alpha;Gamma;Beta", List.AsDelimitedString(";"))
            List.EnsureVisible(0)
            List.MoveItemDown(0)
            Assert.Equal("Gamma,Alpha,Beta", List.AsDelimitedString())

            List.MultiSelect = SelectionMode.MultiExtended
            List.EnsureVisible(0)
            List.EnsureVisible(2)
            Assert.Equal("Gamma,Beta", List.AsDelimitedString(",", True))
            List.RemoveSelected()
            Assert.Equal("Alpha", List.AsDelimitedString())

            List.Remove(0)
            Assert.Equal(0, List.Count)
            Assert.Equal("", List.AsDelimitedString())
        End Using
    End Sub

End Class
