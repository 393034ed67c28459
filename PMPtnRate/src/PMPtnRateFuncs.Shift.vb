Option Strict Off
Option Explicit On

Partial Module PMPtnRateFuncs

    'Define the unit's name, id, shift parameters and cycle time array

    Public Function SetCurrentShift(ByVal UnitNum As Integer) As Boolean
        ' Fields already assigned before an error keep their new values; only the return stays
        ' False.
        On Error GoTo CancelSetCurrentGrp

        SetCurrentShift = False

        'Get current shift group order from FirstShift, ShiftPeriod and CurrentTime
        Dim CurrentTime As Date, ShiftOrder As Integer, ThisOrder As Integer
        Dim TotalHours As Double = 0, CurrentGrpOrder As Integer, StartTime As Date
        ShiftOrder = 0
        CurrentTime = Now
        'Compute ShiftOrder is round(((currenttime-firstshifttime)/totalhours)*ShiftsPerDay) 
        '   firstly, calculate (currenttime-firstshifttime)/totalhours
        Dim CurrentHours As Double = DateDiff(DateInterval.Hour, Units(UnitNum).FirstShiftTime, CurrentTime)
        'Loop to get total working time of one day
        For ThisOrder = 0 To Units(UnitNum).NumShiftsPerDay - 1
            ' TotalHours must be positive; if the periods sum to zero, the division gives
            ' Infinity or NaN, CInt overflows and the handler runs.
            TotalHours += Units(UnitNum).ShiftPeriod(ThisOrder)
        Next
        '   Get ((currenttime-firstshifttime)/totalhours)
        Dim CurrentDays As Integer = CInt(Int(CurrentHours / TotalHours))
        '   Get integer shift order, and compute fractional form of shift order
        ShiftOrder = CurrentDays * Units(UnitNum).NumShiftsPerDay
        ' With TotalHours 24 and 61 hours elapsed, CurrentDays is 2, ShiftOrder 6 and the
        ' residue 13.
        Dim FractionalShiftOrder As Double = CurrentHours - (CurrentDays * TotalHours) 'Residue
        'Get Current shift group order at which the shift order falls
        For ThisOrder = 0 To Units(UnitNum).NumShiftsPerDay - 1
            ' Hitting exactly zero counts that shift as passed, so a boundary hour belongs to
            ' the next shift. Example with periods 8,8,8 and 61 hours: residue 13, minus 8
            ' gives 5 and ShiftOrder 7, minus 8 gives -3 and the loop stops.
            FractionalShiftOrder -= Units(UnitNum).ShiftPeriod(ThisOrder) 'subtract ShiftPeriod(ThisOrder) from the residue
            If FractionalShiftOrder < 0 Then 'if residue is negative, then exit loop
                Exit For
            Else : ShiftOrder = ShiftOrder + 1
            End If
        Next
        'Get current shift group location in the ShiftTable array
        CurrentGrpOrder = ShiftOrder Mod Units(UnitNum).TableSize
        ' CurrentDays is reused here as the shift's index within its day.
        CurrentDays = ShiftOrder Mod Units(UnitNum).NumShiftsPerDay 'get current shift

        'Get start time of current shift group
        If CurrentDays = 0 Then 'for first shift
            StartTime = Units(UnitNum).FirstShiftTime.AddHours(Int(ShiftOrder / Units(UnitNum).NumShiftsPerDay) * TotalHours)
        Else
            FractionalShiftOrder = 0
            For ThisOrder = 0 To CurrentDays - 1
                FractionalShiftOrder = FractionalShiftOrder + Units(UnitNum).ShiftPeriod(ThisOrder)
            Next
            ' For ShiftOrder 7 with periods 8,8,8, the start is FirstShiftTime plus 48 plus 8
            ' hours.
            StartTime = Units(UnitNum).FirstShiftTime.AddHours(Int(ShiftOrder / Units(UnitNum).NumShiftsPerDay) * TotalHours + FractionalShiftOrder)
        End If
        'Get end time of current shift group 
        Dim EndTime As Date = StartTime.AddHours(Units(UnitNum).ShiftTableTime(CurrentGrpOrder))

        'Change global shift group data viz. CurrentGrpLoc, CurrentGrpNo and CurrentGrpCounter
        Units(UnitNum).CurrentGrpLocation = CurrentGrpOrder
        ThisOrder = Units(UnitNum).ShiftTable(CurrentGrpOrder)
        ' The counter grows on every call that finds the same group, including repeat calls
        ' within one shift, and restarts at 1 when the group changes.
        If Units(UnitNum).CurrentGrpNo = ThisOrder Then
            Units(UnitNum).CurrentGrpCounter = Units(UnitNum).CurrentGrpCounter + 1
        Else
            Units(UnitNum).CurrentGrpNo = ThisOrder
            Units(UnitNum).CurrentGrpCounter = 1
        End If
        'LastgrpNo is last in st if CurrentGrpLoc is first, else is last group
        If CurrentGrpOrder = 0 Then
            ' The table is circular, so slot 0's previous group is the last slot.
            Units(UnitNum).LastGrpNo = Units(UnitNum).ShiftTable(Units(UnitNum).TableSize - 1)
        Else : Units(UnitNum).LastGrpNo = Units(UnitNum).ShiftTable(CurrentGrpOrder - 1)
        End If
        'NextgrpNo is first in st if CurrentGrpLoc is last, else is next group
        If CurrentGrpOrder = Units(UnitNum).TableSize - 1 Then
            Units(UnitNum).NextGrpNo = Units(UnitNum).ShiftTable(0)
        Else : Units(UnitNum).NextGrpNo = Units(UnitNum).ShiftTable(CurrentGrpOrder + 1)
        End If
        'Update the Grps ShiftDate record
        Units(UnitNum).Grps(Units(UnitNum).NumGrps).ShiftDate = CStr(StartTime) & " ~ " & CStr(EndTime)
        SetCurrentShift = True
        ' This keeps a successful run from falling into the handler and logging an error.
        Exit Function

CancelSetCurrentGrp:
        PMDll.WriteMsgFile(MsgFileName, "Error: Set current shift group of unit failed. " & Units(UnitNum).NameUnit)
    End Function

End Module
