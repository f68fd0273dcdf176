Imports System.IO
Partial Public Class FrmIDA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each click overwrites the report for the current model name, because the StreamWriter path
    ''' constructor truncates an existing file. Every result table depends on the arrays' upper
    ''' bounds matching the header loops. A mismatch does not raise an error; it shifts columns
    ''' under the wrong headings.
    ''' </summary>
    Private Sub ButtonToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonToFile.Click
        Dim filename As String
        filename = TextBoxModelName.Text
        ' The name typed in the text box is used as-is only when IsFilename accepts it. Otherwise
        ' MakeFname's result replaces it before it is joined to the folder.
        If IsFilename(filename) = False Then
            filename = MakeFname(filename)
        End If
        ' A trailing backslash is added so the file lands inside the folder instead of being glued
        ' onto its last name segment, e.g. C:\Runs plus Model1 gives C:\Runs\Model1.IDA rather
        ' than C:\RunsModel1.IDA. Substring(Length - 1) needs CurrentPath to hold at least one
        ' character.
        If (CurrentPath.Substring(CurrentPath.Length - 1) <> "\") Then CurrentPath += "\"
        Dim fileNum As StreamWriter
        fileNum = New StreamWriter(CurrentPath + filename + ".IDA")
        fileNum.WriteLine("Results of the IDA analysis " + System.DateTime.Now + " :")
        fileNum.WriteLine()
        ' The gravity constant is read in the model's own units, so its size reveals the unit
        ' system. A value such as 9.81 falls below 100 and is labelled SI, while 386.1 is labelled
        ' US.
        If Gravity < 100 Then
            fileNum.WriteLine("Unit system (SI): m,N,sec")
        Else
            fileNum.WriteLine("Unit system (US): inch,lb,sec")
        End If
        fileNum.WriteLine()
        fileNum.WriteLine("Structural model file: " + modelfilename)
        fileNum.WriteLine("Earthquake record file: " + OpFileDiaIda.FileName)
        Dim i, j, k, nx, ny, counti, county As Integer
        Dim countel As Integer
        If UsePga = True Then
            fileNum.WriteLine("Seismic intensity array used in the analysis (Peak Ground Acceleration, g):")
        Else
            fileNum.WriteLine("Seismic intensity array used in the analysis (Sa @ " + SaTn.ToString + " sec, " + SaDratio.ToString + " damping):")
        End If

        fileNum.WriteLine()
        ' One row per intensity level, giving the three scaled component values of the record. The
        ' "No." column here starts at 0, whereas the result tables below number their rows from 1,
        ' so result row n matches this table's entry n - 1.
        fileNum.WriteLine(vbTab + "No." + vbTab + "Ax" + vbTab + "Ay" + vbTab + "Az")
        ' PGAx sets the row count. PGAy and PGAz are read at the same index, so they need at least
        ' as many entries.
        For counti = 0 To UBound(PGAx)
            ' Format with "e3" gives three decimals in exponent form, e.g. 0.35 is written as
            ' 3.500e-001. Every numeric cell in the report uses this width, and the padded header
            ' labels are sized to match it.
            fileNum.WriteLine(vbTab + CStr(counti) + vbTab + Format(PGAx(counti), "e3") + vbTab + Format(PGAy(counti), "e3") + vbTab + Format(PGAz(counti), "e3"))
        Next counti
        fileNum.WriteLine()
        If CheckBoxXY.Checked = True Then fileNum.WriteLine("The earthquake records X-Y was switched to Y-X axis of the model.")
        fileNum.WriteLine("Analysis time step: " + ComboBoxTimestep.Text + " sec. Damping ratio: " + Dratio.ToString + ".")
        fileNum.WriteLine()
        fileNum.WriteLine("------------Global results---------------")
        fileNum.WriteLine()
        ' Both bounds come from GMaxX and are reused unchanged for GMaxDx, GMaxF, GMaxA and
        ' GMaxAv. Those arrays must therefore have GMaxX's shape: the first index is the response
        ' column and the second is the intensity level, which becomes the output row.
        nx = UBound(GMaxX, 1)
        ny = UBound(GMaxX, 2)
        Select Case SelectedModel
            ' Models 0 and 3 report six degrees of freedom per level (X, Y, Z, alpha, beta, R). An
            ' isolated base adds a leading group of six when haveFPS is set. For example, two
            ' stories with FPS give 18 header columns, so GMaxX's first upper bound should be 17.
            Case 0, 3
                fileNum.WriteLine()
                fileNum.WriteLine("--------Displacement relative to Ground:")
                fileNum.Write("No.")
                ' The base group is written before the story groups, so the base columns come
                ' first in each result row as well.
                If HouseModel.haveFPS = True Then fileNum.Write(vbTab + "X-base    " + vbTab + "Y-base    " + vbTab + "Z-base    " + vbTab + "alpha-base" + vbTab + "beta-base " + vbTab + "R-base    ")
                For i = 1 To HouseModel.StoryNumber
                    fileNum.Write(vbTab + "X" + CStr(i) + "        " + vbTab + "Y" + CStr(i) + "        " + vbTab + "Z" + CStr(i) + "        " + vbTab + "alpha" + CStr(i) + "     " + vbTab + "beta" + CStr(i) + "      " + vbTab + "R" + CStr(i) + "         ")
                Next i
                fileNum.Write(vbCrLf)
                ' Each row starts with the level number (countel + 1, written as an integer),
                ' followed by nx + 1 tab-separated values.
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxX(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                ' Same header and row layout as the displacement table above, filled from GMaxDx.
                fileNum.WriteLine("--------Inter-stroy displacement:")
                fileNum.Write("No.")
                If HouseModel.haveFPS = True Then fileNum.Write(vbTab + "X-base    " + vbTab + "Y-base    " + vbTab + "Z-base    " + vbTab + "alpha-base" + vbTab + "beta-base " + vbTab + "R-base    ")
                For i = 1 To HouseModel.StoryNumber
                    fileNum.Write(vbTab + "X" + CStr(i) + "        " + vbTab + "Y" + CStr(i) + "        " + vbTab + "Z" + CStr(i) + "        " + vbTab + "alpha" + CStr(i) + "     " + vbTab + "beta" + CStr(i) + "      " + vbTab + "R" + CStr(i) + "         ")
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxDx(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                ' Same layout again, filled from GMaxF.
                fileNum.WriteLine("--------Story reaction force:")
                fileNum.Write("No.")
                If HouseModel.haveFPS = True Then fileNum.Write(vbTab + "X-base    " + vbTab + "Y-base    " + vbTab + "Z-base    " + vbTab + "alpha-base" + vbTab + "beta-base " + vbTab + "R-base    ")
                For i = 1 To HouseModel.StoryNumber
                    fileNum.Write(vbTab + "X" + CStr(i) + "        " + vbTab + "Y" + CStr(i) + "        " + vbTab + "Z" + CStr(i) + "        " + vbTab + "alpha" + CStr(i) + "     " + vbTab + "beta" + CStr(i) + "      " + vbTab + "R" + CStr(i) + "         ")
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxF(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                ' Same layout, filled from GMaxA.
                fileNum.WriteLine("--------Story Acceleration:")
                fileNum.Write("No.")
                If HouseModel.haveFPS = True Then fileNum.Write(vbTab + "X-base    " + vbTab + "Y-base    " + vbTab + "Z-base    " + vbTab + "alpha-base" + vbTab + "beta-base " + vbTab + "R-base    ")
                For i = 1 To HouseModel.StoryNumber
                    fileNum.Write(vbTab + "X" + CStr(i) + "        " + vbTab + "Y" + CStr(i) + "        " + vbTab + "Z" + CStr(i) + "        " + vbTab + "alpha" + CStr(i) + "     " + vbTab + "beta" + CStr(i) + "      " + vbTab + "R" + CStr(i) + "         ")
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxA(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                ' Same layout, filled from GMaxAv. The window length adt is written straight after
                ' "over" with no space before it.
                fileNum.WriteLine("--------Story acceleration averaged over" + adt.ToString + " sec:")
                fileNum.Write("No.")
                If HouseModel.haveFPS = True Then fileNum.Write(vbTab + "X-base    " + vbTab + "Y-base    " + vbTab + "Z-base    " + vbTab + "alpha-base" + vbTab + "beta-base " + vbTab + "R-base    ")
                For i = 1 To HouseModel.StoryNumber
                    fileNum.Write(vbTab + "X" + CStr(i) + "        " + vbTab + "Y" + CStr(i) + "        " + vbTab + "Z" + CStr(i) + "        " + vbTab + "alpha" + CStr(i) + "     " + vbTab + "beta" + CStr(i) + "      " + vbTab + "R" + CStr(i) + "         ")
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxAv(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

            ' Model 1 groups its columns by direction rather than by story: all X columns, then
            ' all Y, then all R. That gives 3 * StoryNumber columns, e.g. 4 stories give X1..X4,
            ' Y1..Y4, R1..R4, so GMaxX columns must be stored in that same order.
            Case 1

                fileNum.WriteLine()
                fileNum.WriteLine("--------Displacement relative to Ground:")
                fileNum.Write("No.")
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "X        " + CStr(i))
                Next i
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "Y       " + CStr(i))
                Next i
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "R       " + CStr(i))
                Next i

                fileNum.Write(vbCrLf)
                ' Rows follow the same scheme as models 0 and 3: level number from 1, then every
                ' column of the array at that level.
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxX(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                ' The four tables below repeat this header and row pattern with GMaxDx, GMaxF,
                ' GMaxA and GMaxAv.
                fileNum.WriteLine("--------Inter-story displacements:")
                fileNum.Write("No.")
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "X        " + CStr(i))
                Next i
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "Y        " + CStr(i))
                Next i
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "R        " + CStr(i))
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxDx(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel


                fileNum.WriteLine()
                fileNum.WriteLine("--------Story reaction force:")
                fileNum.Write("No.")
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "X        " + CStr(i))
                Next i
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "Y        " + CStr(i))
                Next i
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "R        " + CStr(i))
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxF(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                fileNum.WriteLine("--------Story acceleration:")
                fileNum.Write("No.")
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "X        " + CStr(i))
                Next i
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "Y        " + CStr(i))
                Next i
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "R        " + CStr(i))
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxA(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                fileNum.WriteLine("--------Story acceleration averaged over" + adt.ToString + " sec:")
                fileNum.Write("No.")
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "X        " + CStr(i))
                Next i
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "Y        " + CStr(i))
                Next i
                For i = 1 To mymodel1.StoryNumber
                    fileNum.Write(vbTab + "R        " + CStr(i))
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxAv(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

            ' Model 2 has a single response per story, so each table has StoryNumber columns and
            ' only the header letter changes (X, DX, F, A).
            Case 2
                fileNum.WriteLine()
                fileNum.WriteLine("--------Displacement relative to Ground:")
                fileNum.Write("No.")
                For i = 1 To mymodel2.StoryNumber
                    fileNum.Write(vbTab + "X        " + CStr(i))
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxX(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                fileNum.WriteLine("--------Inter-story displacements:")
                fileNum.Write("No.")
                For i = 1 To mymodel2.StoryNumber
                    fileNum.Write(vbTab + "DX       " + CStr(i))
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxDx(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                fileNum.WriteLine("--------Story reaction force:")
                fileNum.Write("No.")
                For i = 1 To mymodel2.StoryNumber
                    fileNum.Write(vbTab + "F        " + CStr(i))
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxF(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                fileNum.WriteLine("--------Story acceleration:")
                fileNum.Write("No.")
                For i = 1 To mymodel2.StoryNumber
                    fileNum.Write(vbTab + "A        " + CStr(i))
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxA(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel

                fileNum.WriteLine()
                fileNum.WriteLine("--------Story acceleration averaged over" + adt.ToString + " sec:")
                fileNum.Write("No.")
                For i = 1 To mymodel2.StoryNumber
                    fileNum.Write(vbTab + "A        " + CStr(i))
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(GMaxAv(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel
            ' A SelectedModel other than 0 to 3 ends the method after the message, and the
            ' completion message is never shown.
            Case Else
                ' The file is closed here, so the header and intensity table already written stay
                ' on disk as a partial report.
                MessageBox.Show("No model detected!", "error")
                fileNum.Close()
                Return
        End Select
        fileNum.WriteLine()
        fileNum.WriteLine()
        fileNum.WriteLine()
        fileNum.WriteLine("------------Local results---------------")
        fileNum.WriteLine()
        ' The local section is switched on SelectedModel again. Each branch reloads nx and ny from
        ' its own arrays, because the local arrays differ in shape from the global ones.
        Select Case SelectedModel
            Case 0, 3
                ' In the wall tables of models 0 and 3, the orientation is transposed compared
                ' with the global tables. The first index of LMaxX is a wall, taken as a running
                ' count across stories, and the second is the intensity level, which becomes a
                ' column.
                nx = UBound(LMaxX, 1)
                ny = UBound(LMaxX, 2)
                fileNum.WriteLine()
                fileNum.WriteLine("Drift of each wall:")
                fileNum.Write("No.")
                ' Column headings are level numbers from 1 to ny + 1. nx is not used by the wall
                ' loops, which take their row count from Wallno instead.
                For j = 0 To ny
                    fileNum.Write(vbTab + CStr(j + 1) + "        ")
                Next j
                fileNum.Write(vbCrLf)
                ' counti is a running row index that is not reset between stories. All walls of
                ' story 1 come first, then story 2, and so on. For example, Wallno(1) = 3 and
                ' Wallno(2) = 2 give rows 0 to 4, labelled St1-W1, St1-W2, St1-W3, St2-W1, St2-W2.
                ' The sum of Wallno over all stories must not exceed LMaxX's first upper bound
                ' plus one.
                counti = 0
                For county = 1 To HouseModel.StoryNumber
                    For i = 1 To HouseModel.Wallno(county)
                        fileNum.Write("St" + CStr(county) + "-W" + CStr(i))
                        For j = 0 To ny
                            fileNum.Write(vbTab + Format(LMaxX(counti, j), "e3"))
                        Next j
                        counti = counti + 1
                        fileNum.Write(vbCrLf)
                    Next i
                Next county
                fileNum.Write(vbCrLf)

                fileNum.WriteLine()
                fileNum.WriteLine("Force of each wall:")
                fileNum.Write("No.")
                For j = 0 To ny
                    fileNum.Write(vbTab + CStr(j + 1) + "        ")
                Next j
                fileNum.Write(vbCrLf)
                ' Reset so the force table walks the same wall order from row 0. LMaxF is read
                ' with LMaxX's ny, so the two arrays need the same level count.
                counti = 0
                For county = 1 To HouseModel.StoryNumber
                    For i = 1 To HouseModel.Wallno(county)
                        fileNum.Write("St" + CStr(county) + "-W" + CStr(i))
                        For j = 0 To ny
                            fileNum.Write(vbTab + Format(LMaxF(counti, j), "e3"))
                        Next j
                        counti = counti + 1
                        fileNum.Write(vbCrLf)
                    Next i
                Next county
                fileNum.Write(vbCrLf)

                ' Holdowns have their own array, so the level count is re-read from LMaxXH. Rows
                ' are counted through Holdno per story, using the same running-index scheme as the
                ' walls.
                nx = UBound(LMaxXH, 1)
                ny = UBound(LMaxXH, 2)
                fileNum.WriteLine()
                fileNum.WriteLine("Uplift of each Holdown:")
                fileNum.Write("No.")
                For j = 0 To ny
                    fileNum.Write(vbTab + CStr(j + 1) + "        ")
                Next j
                fileNum.Write(vbCrLf)
                counti = 0
                For county = 1 To HouseModel.StoryNumber
                    For i = 1 To HouseModel.Holdno(county)
                        fileNum.Write("St" + CStr(county) + "-H" + CStr(i))
                        For j = 0 To ny
                            fileNum.Write(vbTab + Format(LMaxXH(counti, j), "e3"))
                        Next j
                        counti = counti + 1
                        fileNum.Write(vbCrLf)
                    Next i
                Next county
                fileNum.Write(vbCrLf)

                fileNum.WriteLine()
                fileNum.WriteLine("Tension of each Holdown:")
                fileNum.Write("No.")
                For j = 0 To ny
                    fileNum.Write(vbTab + CStr(j + 1) + "        ")
                Next j
                fileNum.Write(vbCrLf)
                ' Reset for the tension table, which uses the same holdown order. LMaxFH shares
                ' LMaxXH's ny.
                counti = 0
                For county = 1 To HouseModel.StoryNumber
                    For i = 1 To HouseModel.Holdno(county)
                        fileNum.Write("St" + CStr(county) + "-H" + CStr(i))
                        For j = 0 To ny
                            fileNum.Write(vbTab + Format(LMaxFH(counti, j), "e3"))
                        Next j
                        counti = counti + 1
                        fileNum.Write(vbCrLf)
                    Next i
                Next county
                fileNum.Write(vbCrLf)

                ' The FPS table switches back to the global orientation: the first index is an FPS
                ' element and the second is the level, which becomes the row. Each element
                ' contributes four adjacent cells, X, Y, Fx and Fy. These are read from four
                ' parallel arrays at the same indices, so all four need FPS_X's bounds.
                If HouseModel.haveFPS = True Then
                    nx = UBound(FPS_X, 1)
                    ny = UBound(FPS_X, 2)
                    fileNum.WriteLine()
                    fileNum.WriteLine("Response of each FPS element:")
                    fileNum.Write("No.")
                    ' Header groups come from FPSnumber while data groups come from nx + 1, so the
                    ' two have to agree for the columns to line up.
                    For i = 1 To HouseModel.FPSnumber
                        fileNum.Write(vbTab + "X" + CStr(i) + "        " + vbTab + "Y" + CStr(i) + "        " + vbTab + "Fx" + CStr(i) + "        " + vbTab + "Fy" + CStr(i) + "        ")
                    Next i
                    fileNum.Write(vbCrLf)
                    For countel = 0 To ny
                        fileNum.Write(countel + 1)
                        For i = 0 To nx
                            fileNum.Write(vbTab + Format(FPS_X(i, countel), "e3") + vbTab + Format(FPS_Y(i, countel), "e3") + vbTab + Format(FPS_FX(i, countel), "e3") + vbTab + Format(FPS_FY(i, countel), "e3"))
                        Next i
                        fileNum.Write(vbCrLf)
                    Next countel
                End If

            ' Model 1 has walls but no holdown or FPS tables. Walls per story come from
            ' WallNumber, and the rows use the same running index as in the branch above.
            Case 1

                nx = UBound(LMaxX, 1)
                ny = UBound(LMaxX, 2)

                fileNum.WriteLine()
                fileNum.WriteLine("Drift of each wall:")
                fileNum.Write("No.")
                For j = 0 To ny
                    fileNum.Write(vbTab + CStr(j + 1) + "        ")
                Next j
                fileNum.Write(vbCrLf)
                counti = 0
                For county = 1 To mymodel1.StoryNumber
                    For i = 1 To mymodel1.WallNumber(county)
                        fileNum.Write("St" + CStr(county) + "-W" + CStr(i))
                        For j = 0 To ny
                            fileNum.Write(vbTab + Format(LMaxX(counti, j), "e3"))
                        Next j
                        counti = counti + 1
                        fileNum.Write(vbCrLf)
                    Next i
                Next county
                fileNum.Write(vbCrLf)

                fileNum.WriteLine()
                fileNum.WriteLine("Force of each wall:")
                fileNum.Write("No.")
                For j = 0 To ny
                    fileNum.Write(vbTab + CStr(j + 1) + "        ")
                Next j
                fileNum.Write(vbCrLf)
                counti = 0
                For county = 1 To mymodel1.StoryNumber
                    For i = 1 To mymodel1.WallNumber(county)
                        fileNum.Write("St" + CStr(county) + "-W" + CStr(i))
                        For j = 0 To ny
                            fileNum.Write(vbTab + Format(LMaxF(counti, j), "e3"))
                        Next j
                        counti = counti + 1
                        fileNum.Write(vbCrLf)
                    Next i
                Next county
                fileNum.Write(vbCrLf)

            ' Model 2 has one spring per level. Each row is a level holding X and F pairs
            ' interleaved per spring, e.g. two springs give X1, F1, X2, F2. LMaxF is read with
            ' LMaxX's bounds.
            Case 2

                nx = UBound(LMaxX, 1)
                ny = UBound(LMaxX, 2)
                fileNum.WriteLine()
                fileNum.WriteLine("Drift and force of each spring element at each level:")
                fileNum.Write("No.")
                For i = 1 To mymodel2.StoryNumber
                    fileNum.Write(vbTab + "X" + CStr(i) + "        " + vbTab + "F" + CStr(i) + "        ")
                Next i
                fileNum.Write(vbCrLf)
                For countel = 0 To ny
                    fileNum.Write(countel + 1)
                    For i = 0 To nx
                        fileNum.Write(vbTab + Format(LMaxX(i, countel), "e3") + vbTab + Format(LMaxF(i, countel), "e3"))
                    Next i
                    fileNum.Write(vbCrLf)
                Next countel
            ' This branch can be reached only if SelectedModel has changed since the first Select,
            ' because any other value already returned there.
            Case Else
                MessageBox.Show("No model detected!", "error")
                Return
        End Select
        ' Closing flushes the writer's buffer to disk. Without it, the last tables could be
        ' missing from the file.
        fileNum.Close()
        fileNum = Nothing
        ' The confirmation shows the full path built from PubSpace.CurrentPath, the final file
        ' name and the extension.
        System.Windows.Forms.MessageBox.Show("Outputfile successfully written to (" + PubSpace.CurrentPath + filename + ".IDA) !", "Output completed")
    End Sub

End Class
