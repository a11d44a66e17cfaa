' Times named sections of code by wall-clock ticks. A start records the current tick in an active
' TimingData entry. Ending it, by EndUnit or by StartUnit with EndLast, turns TotalTicks into
' elapsed ticks and moves the entry to the finished list. Names are lowercased on start, end and
' query, so case is ignored. The reporting members read only finished entries and group them by
' name into count, min, max, total and average.
Partial Public Class UnitTiming
   Structure UnitInfo
      Dim UnitName As String
      Dim NumberOf As Integer
      Dim MinTime As TimeSpan
      Dim MaxTime As TimeSpan
      Dim TotalTime As TimeSpan
      Dim AverageTime As TimeSpan
   End Structure
   Public Structure TimingData
      Dim UnitName As String
      Dim TotalTicks As Long
   End Structure
   ''' <summary>
   ''' Active entries hold the start tick in TotalTicks, while finished entries in _AllUnits hold
   ''' elapsed ticks.
   ''' </summary>
   Private ReadOnly _ActiveUnits As New List(Of TimingData)
   Private ReadOnly _AllUnits As New List(Of TimingData)


   Public Sub StartUnit(ByVal UnitName As String, Optional ByVal EndLast As Boolean = True)
      UnitName = UnitName.ToLower

      If EndLast Then
         Dim TimeNow As Date = Now
         ' Only the earliest-added active entry of this name is closed, and the loop exits right
         ' after the removal, so the enumerator never advances over the changed list.
         For Each Unit In _ActiveUnits
            If Unit.UnitName <> UnitName Then Continue For

            _ActiveUnits.Remove(Unit)
            ' Unit is a copy of the structure, so the elapsed value is set on the copy that goes
            ' into _AllUnits.
            Unit.TotalTicks = TimeNow.Ticks - Unit.TotalTicks
            _AllUnits.Add(Unit)
            Exit For
         Next
      End If

      Dim DataUnit As TimingData
      DataUnit.UnitName = UnitName
      DataUnit.TotalTicks = Now.Ticks
      _ActiveUnits.Add(DataUnit)

   End Sub

   Public Sub EndUnit(ByVal UnitName)
      UnitName = UnitName.ToLower

      Dim TimeNow As Date = Now
      ' Walking backward closes the most recently started entry of this name first, so repeated
      ' starts of one name end last-in-first-out.
      For UnitID = _ActiveUnits.Count - 1 To 0 Step -1
         Dim Unit = _ActiveUnits(UnitID)
         If Unit.UnitName <> UnitName Then Continue For

         Unit.TotalTicks = TimeNow.Ticks - Unit.TotalTicks
         _AllUnits.Add(Unit)
         _ActiveUnits.Remove(_ActiveUnits(UnitID))
         Exit For
      Next
   End Sub


   'End all active timings
   Public Sub StopAllUnits()
      ' Each EndUnit call removes one entry with that name, so the count drops on every pass.
      While _ActiveUnits.Count > 0
         EndUnit(_ActiveUnits(0).UnitName)
      End While
   End Sub


   'Get all the timing units names
   Public Function GetAllUnitNames() As String()
      Dim LastName = ""
      Dim Output As New List(Of String)
      For Each Unit In _AllUnits
         ' Comparing with LastName cheaply skips adjacent repeats, and Contains drops the
         ' remaining duplicates, so names keep first-seen order.
         If Unit.UnitName <> LastName Then
            If Not Output.Contains(Unit.UnitName) Then Output.Add(Unit.UnitName)
            LastName = Unit.UnitName
         End If
      Next
      Return Output.ToArray
   End Function


   'Get all info on every unit
   Public Function GetAllUnitInfo() As UnitInfo()

      'Get all the unit names
      Dim AllTheNames = GetAllUnitNames()
      Dim Output As New List(Of UnitInfo)

      'Get all the unit information for every unit name
      For Each UnitName In AllTheNames
         Output.Add(GetUnitInfo(UnitName))
      Next

      'Output
      Return Output.ToArray
   End Function


   'Sum up every finished unit of one name
   Public Function GetUnitInfo(ByVal UnitName As String) As UnitInfo
      UnitName = UnitName.ToLower
      Dim Info As UnitInfo
      Info.UnitName = UnitName
      For Each Unit In _AllUnits
         If Unit.UnitName <> UnitName Then Continue For
         Dim Time As New TimeSpan(Unit.TotalTicks)
         ' Testing NumberOf = 0 seeds MinTime from the first sample, because the default of zero
         ' could never be beaten. For samples of 5 and 3 ticks this gives min 3, max 5, total 8
         ' and average 4.
         If Info.NumberOf = 0 OrElse Time < Info.MinTime Then Info.MinTime = Time
         If Time > Info.MaxTime Then Info.MaxTime = Time
         Info.TotalTime += Time
         Info.NumberOf += 1
      Next
      ' The average uses integer division and truncates. An unknown name returns a zero count and
      ' zero times.
      If Info.NumberOf > 0 Then Info.AverageTime = New TimeSpan(Info.TotalTime.Ticks \ Info.NumberOf)
      Return Info
   End Function


   Public ReadOnly Property NumberUnits() As Long
      Get
         Return _AllUnits.Count
      End Get
   End Property

   Default Public ReadOnly Property UnitTimingData(ByVal UnitID As Long) As TimingData
      Get
         Dim Item As TimingData
         Try
            ' An out-of-range index rethrows the list's exception, and CInt overflows for values
            ' beyond the Integer range.
            Item = _AllUnits(CInt(UnitID))
         Catch ex As Exception
            Throw
         End Try
         Return Item
      End Get
   End Property

End Class
