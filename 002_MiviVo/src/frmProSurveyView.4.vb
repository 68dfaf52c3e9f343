' Fills the C1FlexStatistics grid with summary figures for the survey rows currently in
' mobjSurvey.SurveyData.DataView, using one method. The header cells get the two given times, a
' duration, the logging interval and the row count. A single pass over the rows then tracks each
' measured column's maximum and minimum with their timestamps, along with running sums and sums of
' squares. From those it writes average, mid-range, peak and trough, average-to-peak ratio,
' standard deviation and a final summary row. Grid rows are addressed by fixed index and columns
' by key, so the grid layout must match these numbers and names.
Imports System.Drawing.Printing

Partial Public Class frmProSurveyView
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' d1 and d2 are passed ByVal, so nothing done to them here reaches the caller; they are written
  ''' to header rows 0 and 1 as given.
  ''' </summary>
  Private Sub ShowSelectionStats(ByVal d1 As Date, ByVal d2 As Date)

    Dim objRng As C1.Win.C1FlexGrid.CellRange = Nothing
    Dim objDataHandler As cProData
    ' Blocks the calling thread for one second before any work; if the form has been hidden by
    ' then, the grid is left untouched.
    System.Threading.Thread.Sleep(1000)
    If Me.Visible = False Then Exit Sub
    objRng = C1FlexStatistics.GetCellRange(0, 1, 6, 4)

    objDataHandler = mobjSurvey.SurveyData

    Dim sDur As String

    ' Row 3 gets the span between the two given times as formatted by GetDurationString.
    sDur = GetDurationString(d1, d2)

    With C1FlexStatistics

      .Item(0, 1) = d1.ToString
      .Item(1, 1) = d2.ToString
      .Item(3, 1) = sDur
      ' A Date set to Nothing is the earliest Date value, so this asks for the span from that
      ' moment to that moment plus IntervalSecs seconds, which is exactly one logging interval
      ' (for example 900 seconds). Row 4 shows it.
      sDur = GetDurationString(Nothing, DateAdd(DateInterval.Second, CDbl(objDataHandler.IntervalSecs), Nothing))
      .Item(4, 1) = sDur
      ' Row 5 shows the number of rows in the view, formatted as a whole number.
      .Item(5, 1) = Format(objDataHandler.DataView.Count, "0")

      Dim lngCtr As Long
      Dim lngCount As Long

      Dim datTime As Date
      Dim datCur1Max As Date
      Dim datCur1Min As Date
      Dim datCur2Max As Date
      Dim datCur2Min As Date
      Dim datCur3Max As Date
      Dim datCur3Min As Date
      Dim datPFMax As Date
      Dim datPFMin As Date
      Dim datVMax As Date
      Dim datVMin As Date
      Dim datEngyMax As Date
      Dim datEngyMin As Date
      Dim datPowerMax As Date
      Dim datPowerMin As Date
      Dim datCostMax As Date
      Dim datCostMin As Date
      Dim datCO2Max As Date
      Dim datCO2Min As Date
      Dim datCurrkVAMax As Date
      Dim datCurrkVAMin As Date

      Dim dblCur1 As Double
      Dim dblCur2 As Double
      Dim dblCur3 As Double
      Dim dblPF As Double
      Dim dblV As Double
      Dim dblEngy As Double
      Dim dblPower As Double
      Dim dblCost As Double
      Dim dblCO2 As Double
      Dim dblkVArh As Double
      Dim dblCurrkVA As Double

      Dim dblCur1Max As Double
      Dim dblCur1Min As Double
      Dim dblCur2Max As Double
      Dim dblCur2Min As Double
      Dim dblCur3Max As Double
      Dim dblCur3Min As Double
      Dim dblPFMax As Double
      Dim dblPFMin As Double
      Dim dblVMax As Double
      Dim dblVMin As Double
      Dim dblEngyMax As Double
      Dim dblEngyMin As Double
      Dim dblPowerMax As Double
      Dim dblPowerMin As Double
      Dim dblCostMax As Double
      Dim dblCostMin As Double
      Dim dblCO2Max As Double
      Dim dblCO2Min As Double
      Dim dblCurrkVAMax As Double
      Dim dblCurrkVAMin As Double

      Dim dblTotalCurr1 As Double
      Dim dblTotalCurr2 As Double
      Dim dblTotalCurr3 As Double
      Dim dblTotalPF As Double
      Dim dblTotalV As Double
      Dim dblTotalEngy As Double
      Dim dblTotalPwr As Double
      Dim dblTotalCost As Double
      Dim dblTotalCO2 As Double
      Dim dblTotalkVArh As Double
      Dim dblTotalkVA As Double

      Dim dblTotalCurr1Squared As Double
      Dim dblTotalCurr2Squared As Double
      Dim dblTotalCurr3Squared As Double
      Dim dblTotalPFSquared As Double
      Dim dblTotalVSquared As Double
      Dim dblTotalEngySquared As Double
      Dim dblTotalPwrSquared As Double
      Dim dblTotalCostSquared As Double
      Dim dblTotalCO2Squared As Double
      Dim dblTotalkVASquared As Double

      Dim dblAverage1 As Double
      Dim dblAverage2 As Double
      Dim dblAverage3 As Double
      Dim dblAveragePF As Double
      Dim dblAverageV As Double
      Dim dblAverageEngy As Double
      Dim dblAveragePwr As Double
      Dim dblAverageCost As Double
      Dim dblAverageCO2 As Double
      Dim dblAverageCurrkVA As Double

      ' Each row is read by column name and converted with CType; a cell that cannot convert to
      ' Date or Double, such as a database null, raises an exception and stops the method partway
      ' with some cells already written.
      For lngCtr = 0 To objDataHandler.DataView.Count - 1
        datTime = CType(objDataHandler.DataView.Item(CInt(lngCtr))("DateTime"), Date)
        If lngCtr = 0 Then d1 = datTime
        If lngCtr = (objDataHandler.DataView.Count - 1) Then d2 = datTime
        dblCur1 = CType(objDataHandler.DataView.Item(CInt(lngCtr))("Current1"), Double)
        dblCur2 = CType(objDataHandler.DataView.Item(CInt(lngCtr))("Current2"), Double)
        dblCur3 = CType(objDataHandler.DataView.Item(CInt(lngCtr))("Current3"), Double)
        dblPF = CType(objDataHandler.DataView.Item(CInt(lngCtr))("PF"), Double)
        dblV = CType(objDataHandler.DataView.Item(CInt(lngCtr))("Voltage"), Double)
        dblEngy = CType(objDataHandler.DataView.Item(CInt(lngCtr))("Energy"), Double)
        dblPower = CType(objDataHandler.DataView.Item(CInt(lngCtr))("Power"), Double)
        dblCost = CType(objDataHandler.DataView.Item(CInt(lngCtr))("Cost"), Double)
        dblCO2 = CType(objDataHandler.DataView.Item(CInt(lngCtr))("CO2"), Double)
        dblkVArh = CType(objDataHandler.DataView.Item(CInt(lngCtr))("kVArh"), Double)
        dblCurrkVA = CType(objDataHandler.DataView.Item(CInt(lngCtr))("kVA"), Double)
        ' The first row seeds every maximum and minimum with its own value and time, so later
        ' comparisons start from real data. Without this, a column whose values are all negative
        ' would report a maximum of 0 with an empty time.
        If lngCtr = 0 Then
          dblCur1Max = dblCur1
          dblCur1Min = dblCur1
          dblCur2Max = dblCur2
          dblCur2Min = dblCur2
          dblCur3Max = dblCur3
          dblCur3Min = dblCur3
          dblPFMax = dblPF
          dblPFMin = dblPF
          dblVMax = dblV
          dblVMin = dblV
          dblEngyMax = dblEngy
          dblEngyMin = dblEngy
          dblPowerMax = dblPower
          dblPowerMin = dblPower
          dblCostMax = dblCost
          dblCostMin = dblCost
          dblCO2Max = dblCO2
          dblCO2Min = dblCO2
          dblCurrkVAMax = dblCurrkVA
          dblCurrkVAMin = dblCurrkVA
          datCur1Max = datTime
          datCur1Min = datTime
          datCur2Max = datTime
          datCur2Min = datTime
          datCur3Max = datTime
          datCur3Min = datTime
          datPFMax = datTime
          datPFMin = datTime
          datVMax = datTime
          datVMin = datTime
          datEngyMax = datTime
          datEngyMin = datTime
          datPowerMax = datTime
          datPowerMin = datTime
          datCostMax = datTime
          datCostMin = datTime
          datCO2Max = datTime
          datCO2Min = datTime
          datCurrkVAMax = datTime
          datCurrkVAMin = datTime
        Else
          ' After seeding, the minimum never exceeds the maximum, so a value above the maximum
          ' cannot also be below the minimum and ElseIf loses nothing. Strict comparisons keep the
          ' earliest time on ties: readings 5, 7, 7 give a maximum of 7 at the second row's time.
          If dblCur1 > dblCur1Max Then
            dblCur1Max = dblCur1
            datCur1Max = datTime
          ElseIf dblCur1 < dblCur1Min Then
            dblCur1Min = dblCur1
            datCur1Min = datTime
          End If
          If dblCur2 > dblCur2Max Then
            dblCur2Max = dblCur2
            datCur2Max = datTime
          ElseIf dblCur2 < dblCur2Min Then
            dblCur2Min = dblCur2
            datCur2Min = datTime
          End If
          If dblCur3 > dblCur3Max Then
            dblCur3Max = dblCur3
            datCur3Max = datTime
          ElseIf dblCur3 < dblCur3Min Then
            dblCur3Min = dblCur3
            datCur3Min = datTime
          End If
          ' Power factor is ranked by magnitude but stored with its sign. Against a current
          ' maximum of 0.9, a reading of -0.95 becomes the new maximum. The minimum is likewise
          ' the reading closest to zero, whatever its sign.
          If Math.Abs(dblPF) > Math.Abs(dblPFMax) Then
            dblPFMax = dblPF
            datPFMax = datTime
          ElseIf Math.Abs(dblPF) < Math.Abs(dblPFMin) Then
            dblPFMin = dblPF
            datPFMin = datTime
          End If
          If dblV > dblVMax Then
            dblVMax = dblV
            datVMax = datTime
          ElseIf dblV < dblVMin Then
            dblVMin = dblV
            datVMin = datTime
          End If
          If dblEngy > dblEngyMax Then
            dblEngyMax = dblEngy
            datEngyMax = datTime
          ElseIf dblEngy < dblEngyMin Then
            dblEngyMin = dblEngy
            datEngyMin = datTime
          End If
          If dblPower > dblPowerMax Then
            dblPowerMax = dblPower
            datPowerMax = datTime
          ElseIf dblPower < dblPowerMin Then
            dblPowerMin = dblPower
            datPowerMin = datTime
          End If
          If dblCost > dblCostMax Then
            dblCostMax = dblCost
            datCostMax = datTime
          ElseIf dblCost < dblCostMin Then
            dblCostMin = dblCost
            datCostMin = datTime
          End If
          If dblCO2 > dblCO2Max Then
            dblCO2Max = dblCO2
            datCO2Max = datTime
          ElseIf dblCO2 < dblCO2Min Then
            dblCO2Min = dblCO2
            datCO2Min = datTime
          End If
          If dblCurrkVA > dblCurrkVAMax Then
            dblCurrkVAMax = dblCurrkVA
            datCurrkVAMax = datTime
          ElseIf dblCurrkVA < dblCurrkVAMin Then
            dblCurrkVAMin = dblCurrkVA
            datCurrkVAMin = datTime
          End If
        End If

        ' kVArh only accumulates a total; it gets no maximum, minimum or square because it is used
        ' only for the power factor in the summary row.
        dblTotalCurr1 += dblCur1
        dblTotalCurr2 += dblCur2
        dblTotalCurr3 += dblCur3
        dblTotalPF += dblPF
        dblTotalV += dblV
        dblTotalEngy += dblEngy
        dblTotalPwr += dblPower
        dblTotalCost += dblCost
        dblTotalCO2 += dblCO2
        dblTotalkVArh += dblkVArh
        dblTotalkVA += dblCurrkVA

        ' Sums of squares feed the standard deviation in row 19 without a second pass over the
        ' rows.
        dblTotalCurr1Squared += dblCur1 * dblCur1
        dblTotalCurr2Squared += dblCur2 * dblCur2
        dblTotalCurr3Squared += dblCur3 * dblCur3
        dblTotalPFSquared += dblPF * dblPF
        dblTotalVSquared += dblV * dblV
        dblTotalEngySquared += dblEngy * dblEngy
        dblTotalPwrSquared += dblPower * dblPower
        dblTotalCostSquared += dblCost * dblCost
        dblTotalCO2Squared += dblCO2 * dblCO2
        dblTotalkVASquared += dblCurrkVA * dblCurrkVA

      Next

      lngCount = objDataHandler.DataView.Count
      ' With no rows the averages stay 0, which avoids dividing by zero; all maxima, minima and
      ' sums are also still 0 in that case.
      If (lngCount > 0) Then
        dblAverage1 = dblTotalCurr1 / lngCount
        dblAverage2 = dblTotalCurr2 / lngCount
        dblAverage3 = dblTotalCurr3 / lngCount
        dblAveragePF = dblTotalPF / lngCount
        dblAverageV = dblTotalV / lngCount
        dblAverageEngy = dblTotalEngy / lngCount
        dblAveragePwr = dblTotalPwr / lngCount
        dblAverageCost = dblTotalCost / lngCount
        dblAverageCO2 = dblTotalCO2 / lngCount
        dblAverageCurrkVA = dblTotalkVA / lngCount
      End If

      ' Rows are addressed by number and columns by key, so the grid's columns must carry these
      ' exact keys: Current1, Current2, Current3, PF, Voltage, Energy, Power, Cost, CO2 and kVA.
      .Item(9, "Current1") = dblAverage1
      .Item(9, "Current2") = dblAverage2
      .Item(9, "Current3") = dblAverage3
      .Item(9, "PF") = dblAveragePF
      .Item(9, "Voltage") = dblAverageV
      .Item(9, "Energy") = dblAverageEngy
      .Item(9, "Power") = dblAveragePwr
      .Item(9, "Cost") = dblAverageCost
      .Item(9, "CO2") = dblAverageCO2
      .Item(9, "kVA") = dblAverageCurrkVA

      ' Row 10 is the midpoint of the observed range rather than a median: a maximum of 20 and a
      ' minimum of 10 give 15, whatever the spread of values between them.
      .Item(10, "Current1") = (dblCur1Max + dblCur1Min) / 2
      .Item(10, "Current2") = (dblCur2Max + dblCur2Min) / 2
      .Item(10, "Current3") = (dblCur3Max + dblCur3Min) / 2
      .Item(10, "PF") = (dblPFMax + dblPFMin) / 2
      .Item(10, "Voltage") = (dblVMax + dblVMin) / 2
      .Item(10, "Energy") = (dblEngyMax + dblEngyMin) / 2
      .Item(10, "Power") = (dblPowerMax + dblPowerMin) / 2
      .Item(10, "Cost") = (dblCostMax + dblCostMin) / 2
      .Item(10, "CO2") = (dblCO2Max + dblCO2Min) / 2
      .Item(10, "kVA") = (dblCurrkVAMax + dblCurrkVAMin) / 2

      ' Row 12 holds each column's peak value, with row 13 below holding the time it first
      ' occurred.
      .Item(12, "Current1") = dblCur1Max
      .Item(12, "Current2") = dblCur2Max
      .Item(12, "Current3") = dblCur3Max
      .Item(12, "PF") = dblPFMax
      .Item(12, "Voltage") = dblVMax
      .Item(12, "Energy") = dblEngyMax
      .Item(12, "Power") = dblPowerMax
      .Item(12, "Cost") = dblCostMax
      .Item(12, "CO2") = dblCO2Max
      .Item(12, "kVA") = dblCurrkVAMax

      ' With no rows these times are still the default Date, so the cells show the earliest Date
      ' value as text.
      .Item(13, "Current1") = datCur1Max.ToString
      .Item(13, "Current2") = datCur2Max.ToString
      .Item(13, "Current3") = datCur3Max.ToString
      .Item(13, "PF") = datPFMax.ToString
      .Item(13, "Voltage") = datVMax.ToString
      .Item(13, "Energy") = datEngyMax.ToString
      .Item(13, "Power") = datPowerMax.ToString
      .Item(13, "Cost") = datCostMax.ToString
      .Item(13, "CO2") = datCO2Max.ToString
      .Item(13, "kVA") = datCurrkVAMax.ToString

      ' Applies the grid's named RightAlign style to grid columns 1 to 4 of the peak-time row;
      ' that style must already exist in the Styles collection.
      objRng = C1FlexStatistics.GetCellRange(13, 1, 13, 4)
      objRng.Style = C1FlexStatistics.Styles("RightAlign")

      ' Row 15 holds each column's lowest value, with row 16 below holding the time it first
      ' occurred.
      .Item(15, "Current1") = dblCur1Min
      .Item(15, "Current2") = dblCur2Min
      .Item(15, "Current3") = dblCur3Min
      .Item(15, "PF") = dblPFMin
      .Item(15, "Voltage") = dblVMin
      .Item(15, "Energy") = dblEngyMin
      .Item(15, "Power") = dblPowerMin
      .Item(15, "Cost") = dblCostMin
      .Item(15, "CO2") = dblCO2Min
      .Item(15, "kVA") = dblCurrkVAMin

      .Item(16, "Current1") = datCur1Min.ToString
      .Item(16, "Current2") = datCur2Min.ToString
      .Item(16, "Current3") = datCur3Min.ToString
      .Item(16, "PF") = datPFMin.ToString
      .Item(16, "Voltage") = datVMin.ToString
      .Item(16, "Energy") = datEngyMin.ToString
      .Item(16, "Power") = datPowerMin.ToString
      .Item(16, "Cost") = datCostMin.ToString
      .Item(16, "CO2") = datCO2Min.ToString
      .Item(16, "kVA") = datCurrkVAMin.ToString

      ' The same right alignment, over grid columns 1 to 4, for the trough-time row.
      objRng = C1FlexStatistics.GetCellRange(16, 1, 16, 4)
      objRng.Style = C1FlexStatistics.Styles("RightAlign")

      ' The average-to-peak ratio: an average of 15 against a max of 20 gives 0.75. When the max
      ' is 0 the cell shows 0 instead of dividing.
      If dblCur1Max <> 0 Then .Item(18, "Current1") = dblAverage1 / dblCur1Max Else .Item(18, "Current1") = 0
      If dblCur2Max <> 0 Then .Item(18, "Current2") = dblAverage2 / dblCur2Max Else .Item(18, "Current2") = 0
      If dblCur3Max <> 0 Then .Item(18, "Current3") = dblAverage3 / dblCur3Max Else .Item(18, "Current3") = 0
      ' Because the stored power-factor maximum keeps its sign, this ratio can be negative: an
      ' average of 0.8 against a maximum of -0.95 gives about -0.84.
      If dblPFMax <> 0 Then .Item(18, "PF") = dblAveragePF / dblPFMax Else .Item(18, "PF") = 0
      If dblVMax <> 0 Then .Item(18, "Voltage") = dblAverageV / dblVMax Else .Item(18, "Voltage") = 0
      If dblEngyMax <> 0 Then .Item(18, "Energy") = dblAverageEngy / dblEngyMax Else .Item(18, "Energy") = 0
      If dblPowerMax <> 0 Then .Item(18, "Power") = dblAveragePwr / dblPowerMax Else .Item(18, "Power") = 0
      If dblCostMax <> 0 Then .Item(18, "Cost") = dblAverageCost / dblCostMax Else .Item(18, "Cost") = 0
      If dblCO2Max <> 0 Then .Item(18, "CO2") = dblAverageCO2 / dblCO2Max Else .Item(18, "CO2") = 0
      If dblCurrkVAMax <> 0 Then .Item(18, "kVA") = dblAverageCurrkVA / dblCurrkVAMax Else .Item(18, "kVA") = 0

      Dim dblStd As Double
      ' Row 19 is worked out only when rows exist; otherwise it shows 0.
      If lngCount > 0 Then
        ' Population standard deviation from the running sums: total times average equals the
        ' count times the mean squared, so the bracket is the sum of squared deviations. For
        ' values 2 and 4 this gives 20 - 6*3 = 2, divided by 2 is 1, square root 1. Math.Max stops
        ' a tiny negative result from rounding, which would make Math.Sqrt return NaN.
        dblStd = Math.Sqrt(Math.Max(0.0, (dblTotalCurr1Squared - (dblTotalCurr1 * dblAverage1)) / lngCount))
        .Item(19, "Current1") = dblStd
        dblStd = Math.Sqrt(Math.Max(0.0, (dblTotalCurr2Squared - (dblTotalCurr2 * dblAverage2)) / lngCount))
        .Item(19, "Current2") = dblStd
        dblStd = Math.Sqrt(Math.Max(0.0, (dblTotalCurr3Squared - (dblTotalCurr3 * dblAverage3)) / lngCount))
        .Item(19, "Current3") = dblStd
        dblStd = Math.Sqrt(Math.Max(0.0, (dblTotalPFSquared - (dblTotalPF * dblAveragePF)) / lngCount))
        .Item(19, "PF") = dblStd
        dblStd = Math.Sqrt(Math.Max(0.0, (dblTotalVSquared - (dblTotalV * dblAverageV)) / lngCount))
        .Item(19, "Voltage") = dblStd
        dblStd = Math.Sqrt(Math.Max(0.0, (dblTotalEngySquared - (dblTotalEngy * dblAverageEngy)) / lngCount))
        .Item(19, "Energy") = dblStd
        dblStd = Math.Sqrt(Math.Max(0.0, (dblTotalPwrSquared - (dblTotalPwr * dblAveragePwr)) / lngCount))
        .Item(19, "Power") = dblStd
        dblStd = Math.Sqrt(Math.Max(0.0, (dblTotalCostSquared - (dblTotalCost * dblAverageCost)) / lngCount))
        .Item(19, "Cost") = dblStd
        dblStd = Math.Sqrt(Math.Max(0.0, (dblTotalCO2Squared - (dblTotalCO2 * dblAverageCO2)) / lngCount))
        .Item(19, "CO2") = dblStd
        dblStd = Math.Sqrt(Math.Max(0.0, (dblTotalkVASquared - (dblTotalkVA * dblAverageCurrkVA)) / lngCount))
        .Item(19, "kVA") = dblStd
      Else
        .Item(19, "Current1") = 0
        .Item(19, "Current2") = 0
        .Item(19, "Current3") = 0
        .Item(19, "PF") = 0
        .Item(19, "Voltage") = 0
        .Item(19, "Energy") = 0
        .Item(19, "Power") = 0
        .Item(19, "Cost") = 0
        .Item(19, "CO2") = 0
        .Item(19, "kVA") = 0
      End If

      ' The summary row mixes kinds of figure: currents, voltage, power and kVA are averages,
      ' while energy, cost and CO2 are totals over all rows.
      .Item(21, "Current1") = dblAverage1
      .Item(21, "Current2") = dblAverage2
      .Item(21, "Current3") = dblAverage3
      If dblTotalEngy = 0 Then
        .Item(21, "PF") = 0
      Else
        ' The power factor comes from total reactive against total active energy: the cosine of
        ' the arctangent of kVArh over energy equals energy divided by the square root of energy
        ' squared plus kVArh squared. Energy 40 and kVArh 30 give 0.8. Because the arctangent lies
        ' strictly between minus and plus a right angle, a nonzero energy total always gives a
        ' result above 0 and at most 1.
        .Item(21, "PF") = Math.Cos(Math.Atan(dblTotalkVArh / dblTotalEngy))
      End If
      .Item(21, "Voltage") = dblAverageV
      .Item(21, "Energy") = dblTotalEngy
      .Item(21, "Power") = dblAveragePwr
      .Item(21, "Cost") = dblTotalCost
      .Item(21, "CO2") = dblTotalCO2
      .Item(21, "kVA") = dblAverageCurrkVA

    End With

  End Sub

End Class
