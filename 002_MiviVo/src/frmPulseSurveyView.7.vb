' Fills a statistics grid for the selected period of a pulse survey: start, end and duration, the
' logging interval and record count, then averages, mid-ranges, maxima and minima with their
' times, load factors, deviations and totals. One pass over the survey's data view keeps running
' sums, sums of squares and extremes for nine measures: the summed Energy1-3, Cost1-3 and CO21-3
' fields, and each channel's consumption and cost. Channel energy and CO2 columns are not read
' from records. They are derived from consumption through each channel's factors, often by reading
' back a grid cell written just before, so the write order matters. Nothing is written while the
' form is hidden.
Partial Public Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form
	Implements ISurveyView


#Region "Private Methods"

    ''' <summary>
    ''' d1 and d2 feed only the header cells. Every statistic comes from all rows the survey's data
    ''' view currently holds, and d1 and d2 are not used to filter them.
    ''' </summary>
    Private Sub ShowSelectionStats(ByVal d1 As Date, ByVal d2 As Date)
        ' Fills grid with stats based on selection 
        If Not Visible Then Return

        Dim cr As C1.Win.C1FlexGrid.CellRange
        Dim dat As cPulseData
        cr = C1FlexStatistics.GetCellRange(0, 1, 6, 4)
        ' dat supplies both the records, through its DataView, and the logging interval, through
        ' IntervalSecs.
        dat = m_Survey.SurveyData
        Dim sDuration As String
        ' Header rows 0, 1 and 3 show the selection start, end and length exactly as passed in,
        ' formatted by Date.ToString and so following the current culture.
        sDuration = GetDurationString(d1, d2)

        With C1FlexStatistics
            .Item(0, 1) = d1.ToString
            .Item(1, 1) = d2.ToString
            .Item(3, 1) = sDuration
            ' The logging interval goes through the same formatter by measuring from MinValue to
            ' MinValue plus IntervalSecs seconds, so an IntervalSecs of 900 gives a span of 15
            ' minutes.
            sDuration = GetDurationString(System.DateTime.MinValue, DateAdd(DateInterval.Second, dat.IntervalSecs, System.DateTime.MinValue))
            .Item(4, 1) = sDuration
            ' Row 5 is the number of records in the view, formatted as a whole number.
            .Item(5, 1) = Format(dat.DataView.Count, "0")

            ' Compute max and min energy consumption
            Dim i As Long
            Dim n As Long
            Dim mdt As Date
            ' Each measure gets a sum, a sum of squares, an average, a max and a min, and each
            ' extreme keeps the time it was seen.
            Dim sumE As Double      ' Sum of energy
            Dim sumSqE As Double     ' Sum of Squares energy
            Dim sumCost As Double      ' Sum of cost
            Dim sumSqCost As Double    ' Sum of Squares cost
            Dim sumCO2 As Double      ' Sum of CO2
            Dim sumSqCO2 As Double    ' Sum of squares CO2
            Dim sumC1 As Double
            Dim sumSqC1 As Double
            Dim sumC2 As Double
            Dim sumSqC2 As Double
            Dim sumC3 As Double
            Dim sumSqC3 As Double
            Dim sumCost1 As Double
            Dim sumSqCost1 As Double
            Dim sumCost2 As Double
            Dim sumSqCost2 As Double
            Dim sumCost3 As Double
            Dim sumSqCost3 As Double
            Dim dEnergy As Double   ' Total Energy
            Dim dCost As Double     ' Total Cost
            Dim dC1 As Double       ' Total Consumption1
            Dim dC2 As Double       ' Total Consumption2
            Dim dC3 As Double       ' Total Consumption3
            Dim dCO2 As Double      ' Total CO2
            Dim dCost1 As Double    ' Total Cost C1
            Dim dCost2 As Double
            Dim dCost3 As Double
            ' The extremes start at 0 but are overwritten by the first record. With an empty view
            ' they stay 0 and the event dates keep Date's default value.
            Dim iMAX As Double
            Dim iMIN As Double
            Dim iMaxCost As Double
            Dim iMinCost As Double
            Dim iMaxCO2 As Double
            Dim iMinCO2 As Double
            Dim iMaxC1 As Double
            Dim iMinC1 As Double
            Dim iMaxC2 As Double
            Dim iMinC2 As Double
            Dim iMaxC3 As Double
            Dim iMinC3 As Double
            Dim iMaxCost1 As Double
            Dim iMinCost1 As Double
            Dim iMaxCost2 As Double
            Dim iMinCost2 As Double
            Dim iMaxCost3 As Double
            Dim iMinCost3 As Double
            Dim dtMaxEvent As Date
            Dim dtMinEvent As Date
            Dim dtMaxCostEvent As Date
            Dim dtMinCostEvent As Date
            Dim dtMaxCO2Event As Date
            Dim dtMinCO2Event As Date
            Dim dtMaxC1Event As Date
            Dim dtMinC1Event As Date
            Dim dtMaxC2Event As Date
            Dim dtMinC2Event As Date
            Dim dtMaxC3Event As Date
            Dim dtMinC3Event As Date
            Dim dtMaxCost1Event As Date
            Dim dtMinCost1Event As Date
            Dim dtMaxCost2Event As Date
            Dim dtMinCost2Event As Date
            Dim dtMaxCost3Event As Date
            Dim dtMinCost3Event As Date

            ' e, cost_ and co2_ hold per-record sums of three fields, while the channel values are
            ' held separately below.
            Dim e As Double
            Dim co2_ As Double

            Dim Consumption1 As Double
            Dim Consumption2 As Double
            Dim Consumption3 As Double

            Dim cost_1 As Double
            Dim cost_2 As Double
            Dim cost_3 As Double

            ' A single pass over the view; with zero rows the body never runs.
            For i = 0 To dat.DataView.Count - 1
                ' Every extreme copies this timestamp when it is replaced, so each max or min cell
                ' pairs with the DateTime of the record that produced it.
                mdt = dat.DataView(i)("DateTime")
                If i = 0 Then d1 = mdt
                If i = dat.DataView.Count - 1 Then d2 = mdt

                ' Combined energy is the sum of the stored Energy1-3 fields. The per-channel
                ' energy columns are recomputed later from consumption, so the two need not agree.
                e = dat.DataView(i)("Energy1") + dat.DataView(i)("Energy2") + dat.DataView(i)("Energy3")
                ' The combined cost sums the same Cost1-3 fields that are also tracked one by one
                ' below.
                Dim cost_ As Double = dat.DataView(i)("Cost1") + dat.DataView(i)("Cost2") + dat.DataView(i)("Cost3")
                co2_ = dat.DataView(i)("CO21") + dat.DataView(i)("CO22") + dat.DataView(i)("CO23")

                Consumption1 = dat.DataView(i)("Consumption1")
                Consumption2 = dat.DataView(i)("Consumption2")
                Consumption3 = dat.DataView(i)("Consumption3")

                cost_1 = dat.DataView(i)("Cost1")
                cost_2 = dat.DataView(i)("Cost2")
                cost_3 = dat.DataView(i)("Cost3")

                ' The first record seeds every max and min, so an all-positive series cannot
                ' report the starting 0 as its minimum.
                If i = 0 Then
                    iMAX = e
                    iMIN = e
                    iMaxCost = cost_
                    iMinCost = cost_
                    iMaxCO2 = co2_
                    iMinCO2 = co2_
                    iMaxC1 = Consumption1
                    iMinC1 = Consumption1
                    iMaxC2 = Consumption2
                    iMinC2 = Consumption2
                    iMaxC3 = Consumption3
                    iMinC3 = Consumption3
                    iMaxCost1 = cost_1
                    iMinCost1 = cost_1
                    iMaxCost2 = cost_2
                    iMinCost2 = cost_2
                    iMaxCost3 = cost_3
                    iMinCost3 = cost_3

                    dtMaxEvent = mdt
                    dtMinEvent = mdt
                    dtMaxCostEvent = mdt
                    dtMinCostEvent = mdt
                    dtMaxCO2Event = mdt
                    dtMinCO2Event = mdt
                    dtMaxC1Event = mdt
                    dtMinC1Event = mdt
                    dtMaxC2Event = mdt
                    dtMinC2Event = mdt
                    dtMaxC3Event = mdt
                    dtMinC3Event = mdt
                    dtMaxCost1Event = mdt
                    dtMinCost1Event = mdt
                    dtMaxCost2Event = mdt
                    dtMinCost2Event = mdt
                    dtMaxCost3Event = mdt
                    dtMinCost3Event = mdt

                Else
                    ' Strict comparisons keep the earliest record on ties: for energies 5, 7, 7
                    ' the maximum time is that of the second record. ElseIf is enough because a
                    ' value above the current max cannot also be below the current min.
                    If e > iMAX Then
                        iMAX = e
                        dtMaxEvent = mdt
                    ElseIf e < iMIN Then
                        iMIN = e
                        dtMinEvent = mdt
                    End If
                    ' Cost, CO2, channel consumption and channel cost extremes follow the same
                    ' rule and tie behaviour as energy.
                    If cost_ > iMaxCost Then
                        iMaxCost = cost_
                        dtMaxCostEvent = mdt

                    ElseIf cost_ < iMinCost Then
                        iMinCost = cost_
                        dtMinCostEvent = mdt
                    End If
                    If co2_ > iMaxCO2 Then
                        iMaxCO2 = co2_
                        dtMaxCO2Event = mdt

                    ElseIf co2_ < iMinCO2 Then
                        iMinCO2 = co2_
                        dtMinCO2Event = mdt
                    End If
                    If Consumption1 > iMaxC1 Then
                        iMaxC1 = Consumption1
                        dtMaxC1Event = mdt

                    ElseIf Consumption1 < iMinC1 Then
                        iMinC1 = Consumption1
                        dtMinC1Event = mdt
                    End If
                    If Consumption2 > iMaxC2 Then
                        iMaxC2 = Consumption2
                        dtMaxC2Event = mdt

                    ElseIf Consumption2 < iMinC2 Then
                        iMinC2 = Consumption2
                        dtMinC2Event = mdt
                    End If

                    If Consumption3 > iMaxC3 Then
                        iMaxC3 = Consumption3
                        dtMaxC3Event = mdt

                    ElseIf Consumption3 < iMinC3 Then
                        iMinC3 = Consumption3
                        dtMinC3Event = mdt
                    End If

                    If cost_1 > iMaxCost1 Then
                        iMaxCost1 = cost_1
                        dtMaxCost1Event = mdt
                    ElseIf cost_1 < iMinCost1 Then
                        iMinCost1 = cost_1
                        dtMinCost1Event = mdt
                    End If

                    If cost_2 > iMaxCost2 Then
                        iMaxCost2 = cost_2
                        dtMaxCost2Event = mdt
                    ElseIf cost_2 < iMinCost2 Then
                        iMinCost2 = cost_2
                        dtMinCost2Event = mdt
                    End If

                    If cost_3 > iMaxCost3 Then
                        iMaxCost3 = cost_3
                        dtMaxCost3Event = mdt
                    ElseIf cost_3 < iMinCost3 Then
                        iMinCost3 = cost_3
                        dtMinCost3Event = mdt
                    End If

                End If

                ' Sums and sums of squares are gathered in the same pass, so averages, totals and
                ' deviations need no second loop.
                sumE += e                               ' Sum of Energy
                sumCost += cost_                        'Sum of Cost
                sumCO2 += co2_                          'Sum of CO2
                sumC1 += Consumption1                   'Sum of C1
                sumC2 += Consumption2                   'Sum of C2
                sumC3 += Consumption3                   'Sum of C3
                sumCost1 += cost_1                      'SumCost1
                sumCost2 += cost_2                      'SumCost2
                sumCost3 += cost_3                       'SumCost3

                ' The squares feed the one-pass variance written to row 19.
                sumSqE += e * e                          ' Sum of Squares Energy
                sumSqCost += cost_ * cost_                         ' sum(Cost^2)
                sumSqCO2 += co2_ * co2_
                sumSqC1 += Consumption1 * Consumption1
                sumSqC2 += Consumption2 * Consumption2
                sumSqC3 += Consumption3 * Consumption3
                sumSqCost1 += cost_1 * cost_1
                sumSqCost2 += cost_2 * cost_2
                sumSqCost3 += cost_3 * cost_3


            Next i

            ' n is the record count. With n at 0 the averages stay 0 rather than dividing by zero.
            n = dat.DataView.Count
            If n > 0 Then
                dEnergy = sumE / n
                dCost = sumCost / n
                dCO2 = sumCO2 / n
                dC1 = sumC1 / n
                dC2 = sumC2 / n
                dC3 = sumC3 / n
                dCost1 = sumCost1 / n
                dCost2 = sumCost2 / n
                dCost3 = sumCost3 / n
            End If

            ' Row 9 holds averages per record. Cells are addressed by column name, so each named
            ' column must exist in the grid.
            .Item(9, "Energy") = dEnergy
            .Item(9, "Cost") = dCost
            .Item(9, "CO2") = dCO2
            .Item(9, "C1 Consumption") = dC1
            .Item(9, "C2 Consumption") = dC2
            .Item(9, "C3 Consumption") = dC3
            ' Channel energy is consumption * StandardUnitsFactor * CalorificValue *
            ' CalorificValuekWhFactor, for example 10 * 0.5 * 2 * 3 = 30. The same product is applied
            ' to the average, mid-range, max, min, deviation and total rows.
            .Item(9, "C1 Energy") = dC1 * m_Survey.PulseChannel1.StandardUnitsFactor * m_Survey.PulseChannel1.CalorificValue * m_Survey.PulseChannel1.CalorificValuekWhFactor
            .Item(9, "C2 Energy") = dC2 * m_Survey.PulseChannel2.StandardUnitsFactor * m_Survey.PulseChannel2.CalorificValue * m_Survey.PulseChannel2.CalorificValuekWhFactor
            .Item(9, "C3 Energy") = dC3 * m_Survey.PulseChannel3.StandardUnitsFactor * m_Survey.PulseChannel3.CalorificValue * m_Survey.PulseChannel3.CalorificValuekWhFactor
            .Item(9, "C1 Cost") = dCost1
            .Item(9, "C2 Cost") = dCost2
            .Item(9, "C3 Cost") = dCost3
            ' Channel CO2 reads back the energy cell just written and multiplies it by the
            ' channel's CO2Factor, so energy must be written first. For example, energy 30 with a
            ' factor of 0.2 gives 6.
            .Item(9, "C1 CO2") = .Item(9, "C1 Energy") * m_Survey.PulseChannel1.CO2Factor
            .Item(9, "C2 CO2") = .Item(9, "C2 Energy") * m_Survey.PulseChannel2.CO2Factor
            .Item(9, "C3 CO2") = .Item(9, "C3 Energy") * m_Survey.PulseChannel3.CO2Factor

            ' Row 10 is the mid-range, halfway between max and min: a max of 8 and a min of 2 give
            ' 5.
            .Item(10, "Energy") = (iMAX + iMIN) / 2
            .Item(10, "Cost") = (iMaxCost + iMinCost) / 2
            .Item(10, "CO2") = (iMaxCO2 + iMinCO2) / 2
            .Item(10, "C1 Consumption") = (iMaxC1 + iMinC1) / 2
            .Item(10, "C2 Consumption") = (iMaxC2 + iMinC2) / 2
            .Item(10, "C3 Consumption") = (iMaxC3 + iMinC3) / 2
            ' Reads back the mid-range consumption cell written above. Scaling by a constant
            ' product gives the same result as the mid-range of scaled values.
            .Item(10, "C1 Energy") = .Item(10, "C1 Consumption") * m_Survey.PulseChannel1.StandardUnitsFactor * m_Survey.PulseChannel1.CalorificValue * m_Survey.PulseChannel1.CalorificValuekWhFactor
            .Item(10, "C2 Energy") = .Item(10, "C2 Consumption") * m_Survey.PulseChannel2.StandardUnitsFactor * m_Survey.PulseChannel2.CalorificValue * m_Survey.PulseChannel2.CalorificValuekWhFactor
            .Item(10, "C3 Energy") = .Item(10, "C3 Consumption") * m_Survey.PulseChannel3.StandardUnitsFactor * m_Survey.PulseChannel3.CalorificValue * m_Survey.PulseChannel3.CalorificValuekWhFactor
            .Item(10, "C1 Cost") = (iMaxCost1 + iMinCost1) / 2
            .Item(10, "C2 Cost") = (iMaxCost2 + iMinCost2) / 2
            .Item(10, "C3 Cost") = (iMaxCost3 + iMinCost3) / 2
            .Item(10, "C1 CO2") = m_Survey.PulseChannel1.CO2Factor * .Item(10, "C1 Energy")
            .Item(10, "C2 CO2") = m_Survey.PulseChannel2.CO2Factor * .Item(10, "C2 Energy")
            .Item(10, "C3 CO2") = m_Survey.PulseChannel3.CO2Factor * .Item(10, "C3 Energy")

            ' Row 12 holds maxima. Channel energy and CO2 maxima are the consumption maximum
            ' scaled, not separately tracked values.
            .Item(12, "Energy") = iMAX
            .Item(12, "Cost") = iMaxCost
            .Item(12, "CO2") = iMaxCO2
            .Item(12, "C1 Consumption") = iMaxC1
            .Item(12, "C2 Consumption") = iMaxC2
            .Item(12, "C3 Consumption") = iMaxC3
            .Item(12, "C1 Energy") = iMaxC1 * m_Survey.PulseChannel1.StandardUnitsFactor * m_Survey.PulseChannel1.CalorificValue * m_Survey.PulseChannel1.CalorificValuekWhFactor
            .Item(12, "C2 Energy") = iMaxC2 * m_Survey.PulseChannel2.StandardUnitsFactor * m_Survey.PulseChannel2.CalorificValue * m_Survey.PulseChannel2.CalorificValuekWhFactor
            .Item(12, "C3 Energy") = iMaxC3 * m_Survey.PulseChannel3.StandardUnitsFactor * m_Survey.PulseChannel3.CalorificValue * m_Survey.PulseChannel3.CalorificValuekWhFactor
            .Item(12, "C1 Cost") = iMaxCost1
            .Item(12, "C2 Cost") = iMaxCost2
            .Item(12, "C3 Cost") = iMaxCost3
            .Item(12, "C1 CO2") = m_Survey.PulseChannel1.CO2Factor * .Item(12, "C1 Energy")
            .Item(12, "C2 CO2") = m_Survey.PulseChannel2.CO2Factor * .Item(12, "C2 Energy")
            .Item(12, "C3 CO2") = m_Survey.PulseChannel3.CO2Factor * .Item(12, "C3 Energy")


            ' Row 13 holds the time of each maximum as text from Date.ToString.
            .Item(13, "Energy") = dtMaxEvent.ToString
            .Item(13, "Cost") = dtMaxCostEvent.ToString
            .Item(13, "CO2") = dtMaxCO2Event.ToString
            .Item(13, "C1 Consumption") = dtMaxC1Event.ToString
            .Item(13, "C2 Consumption") = dtMaxC2Event.ToString
            .Item(13, "C3 Consumption") = dtMaxC3Event.ToString

            ' A channel's energy time is written only when CalorificValue times
            ' CalorificValuekWhFactor is positive; otherwise this call leaves the cell untouched.
            If m_Survey.PulseChannel1.CalorificValue * m_Survey.PulseChannel1.CalorificValuekWhFactor > 0 Then
                .Item(13, "C1 Energy") = dtMaxC1Event.ToString
            End If
            If m_Survey.PulseChannel2.CalorificValue * m_Survey.PulseChannel2.CalorificValuekWhFactor > 0 Then
                .Item(13, "C2 Energy") = dtMaxC2Event.ToString
            End If
            If m_Survey.PulseChannel3.CalorificValue * m_Survey.PulseChannel3.CalorificValuekWhFactor > 0 Then
                .Item(13, "C3 Energy") = dtMaxC3Event.ToString
            End If

            .Item(13, "C1 Cost") = dtMaxCost1Event.ToString
            .Item(13, "C2 Cost") = dtMaxCost2Event.ToString
            .Item(13, "C3 Cost") = dtMaxCost3Event.ToString
            ' The CO2 time cells copy the energy time cells, so they show when the channel's
            ' consumption peaked.
            .Item(13, "C1 CO2") = .Item(13, "C1 Energy")
            .Item(13, "C2 CO2") = .Item(13, "C2 Energy")
            .Item(13, "C3 CO2") = .Item(13, "C3 Energy")

            ' Row 15 holds minima, with channel energy and CO2 scaled from consumption as in row
            ' 12.
            .Item(15, "Energy") = iMIN
            .Item(15, "Cost") = iMinCost
            .Item(15, "CO2") = iMinCO2
            .Item(15, "C1 Consumption") = iMinC1
            .Item(15, "C2 Consumption") = iMinC2
            .Item(15, "C3 Consumption") = iMinC3
            .Item(15, "C1 Energy") = iMinC1 * m_Survey.PulseChannel1.StandardUnitsFactor * m_Survey.PulseChannel1.CalorificValue * m_Survey.PulseChannel1.CalorificValuekWhFactor
            .Item(15, "C2 Energy") = iMinC2 * m_Survey.PulseChannel2.StandardUnitsFactor * m_Survey.PulseChannel2.CalorificValue * m_Survey.PulseChannel2.CalorificValuekWhFactor
            .Item(15, "C3 Energy") = iMinC3 * m_Survey.PulseChannel3.StandardUnitsFactor * m_Survey.PulseChannel3.CalorificValue * m_Survey.PulseChannel3.CalorificValuekWhFactor
            .Item(15, "C1 Cost") = iMinCost1
            .Item(15, "C2 Cost") = iMinCost2
            .Item(15, "C3 Cost") = iMinCost3
            .Item(15, "C1 CO2") = m_Survey.PulseChannel1.CO2Factor * .Item(15, "C1 Energy")
            .Item(15, "C2 CO2") = m_Survey.PulseChannel2.CO2Factor * .Item(15, "C2 Energy")
            .Item(15, "C3 CO2") = m_Survey.PulseChannel3.CO2Factor * .Item(15, "C3 Energy")

            ' Row 16 holds the time of each minimum, filled by the same rules as row 13.
            .Item(16, "Energy") = dtMinEvent.ToString
            .Item(16, "Cost") = dtMinCostEvent.ToString
            .Item(16, "CO2") = dtMinCO2Event.ToString
            .Item(16, "C1 Consumption") = dtMinC1Event.ToString
            .Item(16, "C2 Consumption") = dtMinC2Event.ToString
            .Item(16, "C3 Consumption") = dtMinC3Event.ToString

            If m_Survey.PulseChannel1.CalorificValue * m_Survey.PulseChannel1.CalorificValuekWhFactor > 0 Then
                .Item(16, "C1 Energy") = dtMinC1Event.ToString
            End If
            If m_Survey.PulseChannel2.CalorificValue * m_Survey.PulseChannel2.CalorificValuekWhFactor > 0 Then
                .Item(16, "C2 Energy") = dtMinC2Event.ToString
            End If
            If m_Survey.PulseChannel3.CalorificValue * m_Survey.PulseChannel3.CalorificValuekWhFactor > 0 Then
                .Item(16, "C3 Energy") = dtMinC3Event.ToString
            End If

            .Item(16, "C1 Cost") = dtMinCost1Event.ToString
            .Item(16, "C2 Cost") = dtMinCost2Event.ToString
            .Item(16, "C3 Cost") = dtMinCost3Event.ToString
            .Item(16, "C1 CO2") = .Item(16, "C1 Energy")
            .Item(16, "C2 CO2") = .Item(16, "C2 Energy")
            .Item(16, "C3 CO2") = .Item(16, "C3 Energy")

            ' Row 18 is the load factor, average / maximum. An average of 5 against a maximum of
            ' 10 gives 0.5. A zero maximum shows 0 instead of dividing.
            If iMAX <> 0 Then
                .Item(18, "Energy") = dEnergy / iMAX
            Else
                .Item(18, "Energy") = 0
            End If
            If iMaxCost <> 0 Then
                .Item(18, "Cost") = dCost / iMaxCost
            Else
                .Item(18, "Cost") = 0
            End If
            If iMaxCO2 <> 0 Then
                .Item(18, "CO2") = dCO2 / iMaxCO2
            Else
                .Item(18, "CO2") = 0
            End If

            ' For a channel, energy and CO2 are consumption times a constant, which cancels in
            ' average / maximum. All three columns therefore take the consumption ratio: an
            ' average of 4 against a maximum of 8 gives 0.5 in each.
            If iMaxC1 <> 0 Then
                .Item(18, "C1 Consumption") = dC1 / iMaxC1
                If m_Survey.PulseChannel1.CalorificValue * m_Survey.PulseChannel1.CalorificValuekWhFactor > 0 Then
                    .Item(18, "C1 Energy") = dC1 / iMaxC1
                    .Item(18, "C1 CO2") = dC1 / iMaxC1
                End If
            Else
                ' A zero consumption maximum zeroes all three cells, whatever the calorific
                ' product.
                .Item(18, "C1 Consumption") = 0
                .Item(18, "C1 Energy") = 0
                .Item(18, "C1 CO2") = 0
            End If

            If iMaxC2 <> 0 Then
                .Item(18, "C2 Consumption") = dC2 / iMaxC2
                If m_Survey.PulseChannel2.CalorificValue * m_Survey.PulseChannel2.CalorificValuekWhFactor > 0 Then
                    .Item(18, "C2 Energy") = dC2 / iMaxC2
                    .Item(18, "C2 CO2") = dC2 / iMaxC2
                End If
            Else
                .Item(18, "C2 Consumption") = 0
                .Item(18, "C2 Energy") = 0
                .Item(18, "C2 CO2") = 0
            End If

            If iMaxC3 <> 0 Then
                .Item(18, "C3 Consumption") = dC3 / iMaxC3
                If m_Survey.PulseChannel3.CalorificValue * m_Survey.PulseChannel3.CalorificValuekWhFactor > 0 Then
                    .Item(18, "C3 Energy") = dC3 / iMaxC3
                    .Item(18, "C3 CO2") = dC3 / iMaxC3
                End If
            Else
                .Item(18, "C3 Consumption") = 0
                .Item(18, "C3 Energy") = 0
                .Item(18, "C3 CO2") = 0
            End If

            ' Channel cost load factors follow the same pattern, each with its own zero guard.
            If iMaxCost1 <> 0 Then
                .Item(18, "C1 Cost") = dCost1 / iMaxCost1
            Else
                .Item(18, "C1 Cost") = 0
            End If

            If iMaxCost2 <> 0 Then
                .Item(18, "C2 Cost") = dCost2 / iMaxCost2
            Else
                .Item(18, "C2 Cost") = 0
            End If

            If iMaxCost3 <> 0 Then
                .Item(18, "C3 Cost") = dCost3 / iMaxCost3
            Else
                .Item(18, "C3 Cost") = 0
            End If

            ' Row 19 is written only when there are records. With an empty view its cells keep
            ' their previous contents.
            If n > 0 Then
                Dim dStdDev As Double
                ' The value is the square root of the summed squared deviations divided by n,
                ' taken under the root. For values 2 and 4: sum 6, mean 3,
                ' squares 20, 20 - 6*3 = 2, giving Sqrt(2/2) = 1. With one record it is 0.
                dStdDev = System.Math.Sqrt(Math.Max(0.0, (sumSqE - sumE * dEnergy) / n))
                .Item(19, "Energy") = dStdDev
                dStdDev = System.Math.Sqrt(Math.Max(0.0, (sumSqCost - sumCost * dCost) / n))
                .Item(19, "Cost") = dStdDev
                dStdDev = System.Math.Sqrt(Math.Max(0.0, (sumSqCO2 - sumCO2 * dCO2) / n))
                .Item(19, "CO2") = dStdDev
                dStdDev = System.Math.Sqrt(Math.Max(0.0, (sumSqC1 - sumC1 * dC1) / n))
                .Item(19, "C1 Consumption") = dStdDev
                If m_Survey.PulseChannel1.CalorificValue * m_Survey.PulseChannel1.CalorificValuekWhFactor > 0 Then
                    ' Multiplying every value by a constant multiplies the deviation by it too. So
                    ' the channel energy deviation is the consumption deviation times the same
                    ' factor product used in the other rows, and CO2 follows from energy.
                    .Item(19, "C1 Energy") = dStdDev * m_Survey.PulseChannel1.StandardUnitsFactor * m_Survey.PulseChannel1.CalorificValue * m_Survey.PulseChannel1.CalorificValuekWhFactor
                    .Item(19, "C1 CO2") = .Item(19, "C1 Energy") * m_Survey.PulseChannel1.CO2Factor
                End If
                dStdDev = System.Math.Sqrt(Math.Max(0.0, (sumSqC2 - sumC2 * dC2) / n))
                .Item(19, "C2 Consumption") = dStdDev
                If m_Survey.PulseChannel2.CalorificValue * m_Survey.PulseChannel2.CalorificValuekWhFactor > 0 Then
                    .Item(19, "C2 Energy") = dStdDev * m_Survey.PulseChannel2.StandardUnitsFactor * m_Survey.PulseChannel2.CalorificValue * m_Survey.PulseChannel2.CalorificValuekWhFactor
                    .Item(19, "C2 CO2") = .Item(19, "C2 Energy") * m_Survey.PulseChannel2.CO2Factor
                End If
                dStdDev = System.Math.Sqrt(Math.Max(0.0, (sumSqC3 - sumC3 * dC3) / n))
                .Item(19, "C3 Consumption") = dStdDev
                If m_Survey.PulseChannel3.CalorificValue * m_Survey.PulseChannel3.CalorificValuekWhFactor > 0 Then
                    .Item(19, "C3 Energy") = dStdDev * m_Survey.PulseChannel3.StandardUnitsFactor * m_Survey.PulseChannel3.CalorificValue * m_Survey.PulseChannel3.CalorificValuekWhFactor
                    .Item(19, "C3 CO2") = .Item(19, "C3 Energy") * m_Survey.PulseChannel3.CO2Factor
                End If

                dStdDev = System.Math.Sqrt(Math.Max(0.0, (sumSqCost1 - sumCost1 * dCost1) / n))
                .Item(19, "C1 Cost") = dStdDev
                dStdDev = System.Math.Sqrt(Math.Max(0.0, (sumSqCost2 - sumCost2 * dCost2) / n))
                .Item(19, "C2 Cost") = dStdDev
                dStdDev = System.Math.Sqrt(Math.Max(0.0, (sumSqCost3 - sumCost3 * dCost3) / n))
                .Item(19, "C3 Cost") = dStdDev
            End If

            ' Row 21 holds totals over all records: the raw sums, with channel energy and CO2
            ' scaled from the consumption total.
            .Item(21, "Energy") = sumE
            .Item(21, "Cost") = sumCost
            .Item(21, "CO2") = sumCO2
            .Item(21, "C1 Consumption") = sumC1
            .Item(21, "C2 Consumption") = sumC2
            .Item(21, "C3 Consumption") = sumC3
            .Item(21, "C1 Energy") = sumC1 * m_Survey.PulseChannel1.StandardUnitsFactor * m_Survey.PulseChannel1.CalorificValue * m_Survey.PulseChannel1.CalorificValuekWhFactor
            .Item(21, "C2 Energy") = sumC2 * m_Survey.PulseChannel2.StandardUnitsFactor * m_Survey.PulseChannel2.CalorificValue * m_Survey.PulseChannel2.CalorificValuekWhFactor
            .Item(21, "C3 Energy") = sumC3 * m_Survey.PulseChannel3.StandardUnitsFactor * m_Survey.PulseChannel3.CalorificValue * m_Survey.PulseChannel3.CalorificValuekWhFactor
            .Item(21, "C1 Cost") = sumCost1
            .Item(21, "C2 Cost") = sumCost2
            .Item(21, "C3 Cost") = sumCost3
            ' The CO2 totals read back the energy total cells just written, as in the other rows,
            ' so energy must be written before CO2.
            .Item(21, "C1 CO2") = .Item(21, "C1 Energy") * m_Survey.PulseChannel1.CO2Factor
            .Item(21, "C2 CO2") = .Item(21, "C2 Energy") * m_Survey.PulseChannel2.CO2Factor
            .Item(21, "C3 CO2") = .Item(21, "C3 Energy") * m_Survey.PulseChannel3.CO2Factor


        End With
    End Sub

#End Region

End Class
