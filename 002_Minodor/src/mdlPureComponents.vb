' Helpers for PureComponents LightGrid controls and forms. The wheel handler moves the selected
' row one step per event and scrolls so the selection stays roughly mid-view. The save and load
' pair stores each column's layout as one text line and reapplies it later. Load reads the parts
' by position, so it depends on the exact part order that save writes. The coloring routines
' compare cell texts row by row and set per-cell back colors. The last function gathers a form's
' controls through PureAddContainerControls.
Partial Module mdlPureComponents
    Public Function PureLightGridMouseScroll(ByVal e As MouseEventArgs, ByVal PureLightgrid As Control) As Integer
        ' Wheel (Rad scrollen)
        Dim aktiverow As Integer = 0
        Dim originalrow As Integer = 0
        Dim zielrow As Integer = 0
        ' Half the number of drawn rows, rounded by CInt with banker's rounding: 9 rows give 4.5,
        ' which becomes 4, and 3 rows give 1.5, which becomes 2. With two or fewer drawn rows the
        ' step is below 2 and nothing happens (returns 0).
        Dim ZielSchrittweite As Integer = CInt(CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).DrawedRows.Length / 2)
        If ZielSchrittweite < 2 Then Return 0

        Try
            ' With no selection the index access throws, the error is swallowed, and the current
            ' row stays 0.
            aktiverow = CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).Rows.SelectedIndicies(0)
        Catch ex As Exception
        End Try

        ' A negative Delta moves down and a positive one moves up; -5 reports an attempt to move
        ' past the first or last row. Example with 100 rows, step 5 and current row 10 moving
        ' down: target 11, and the view scrolls to row 6, so the target sits five rows below the
        ' top.
        If e.Delta < 0 Then
            If aktiverow = CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).Rows.Count - 1 Then
                Return -5
            End If
            zielrow = aktiverow + 1
            If zielrow < CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).Rows.Count - ZielSchrittweite Then
                CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).ScrollToRow(zielrow - ZielSchrittweite)
            End If
        ElseIf e.Delta > 0 Then
            If aktiverow = 0 Then
                Return -5
            End If
            zielrow = aktiverow - 1
            ' Near the top, where the target is not above the step, the view is not scrolled and
            ' only the selection moves.
            If zielrow > ZielSchrittweite Then
                CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).ScrollToRow(zielrow - ZielSchrittweite)
            End If
        End If

        ' With Delta 0 neither branch runs, so row 0 is selected. The selection is set on cell 1,
        ' and CurrentRow is moved to the same row.
        CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).Rows(zielrow).Cells(1).Selected = True
        CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).CurrentRow = CType(PureLightgrid, PureComponents.EntrySet.Lists.LightGrid).Rows(zielrow)
        Return zielrow

    End Function
    ''' <summary>
    ''' Writes one line per column with "Name:value" parts joined by "@@@", in fixed order: Text,
    ''' Width, the two band indexes, Expanded, IsSorted, LastSortState, BandName, Visible, Index.
    ''' Column texts containing "@@@" or a line break would split a line wrongly.
    ''' </summary>
    Public Function LightGrid_SaveColumnLayoutOrder(ByVal LG As PureComponents.EntrySet.Lists.LightGrid) As String
        Dim Ausgabestring As String = ""
        For i As Integer = 0 To LG.Columns.Count - 1
            Ausgabestring = Ausgabestring & "Text:" & LG.Columns(i).Text & "@@@"
            Ausgabestring = Ausgabestring & "Width:" & LG.Columns(i).Width.ToString & "@@@"
            Ausgabestring = Ausgabestring & "BandVerticalIndex:" & LG.Columns(i).BandVerticalIndex.ToString & "@@@"
            Ausgabestring = Ausgabestring & "BandHorizontalIndex:" & LG.Columns(i).BandHorizontalIndex.ToString & "@@@"
            Ausgabestring = Ausgabestring & "Expanded:" & LG.Columns(i).Expanded.ToString & "@@@"
            Ausgabestring = Ausgabestring & "IsSorted:" & LG.Columns(i).IsSorted.ToString & "@@@"
            Ausgabestring = Ausgabestring & "LastSortState:" & LG.Columns(i).LastSortState.ToString & "@@@"
            Ausgabestring = Ausgabestring & "BandName:" & LG.Columns(i).BandName.ToString & "@@@"
            Ausgabestring = Ausgabestring & "Visible:" & LG.Columns(i).Visible.ToString & "@@@"
            Ausgabestring = Ausgabestring & "Index:" & LG.Columns(i).Index.ToString & vbNewLine
        Next
        Return Ausgabestring

    End Function
    ''' <summary>
    ''' Always returns "". Each grid column takes the first stored line whose Text part matches its
    ''' header text, ignoring case. Lines for columns the grid does not have are ignored. Columns
    ''' without a matching line keep their current layout.
    ''' </summary>
    Public Function LightGrid_LoadColumnLayoutOrder(ByVal lg As PureComponents.EntrySet.Lists.LightGrid, ByVal Eingabestring As String) As String
        Dim Waslesen As String()
        Dim Was As String
        Dim wasdes As String()
        Dim wasdes2 As String
        Dim hs As New Hashtable
        Waslesen = Split(Eingabestring, vbNewLine)
        hs.Clear()
        For i As Integer = 0 To lg.Columns.Count - 1
            If i > lg.Columns.Count - 1 Then Exit For
            For ii As Integer = 0 To Waslesen.Length - 1
                Was = Waslesen(ii)
                Try
                    wasdes2 = lg.Columns(i).Text.ToUpper
                Catch ex As Exception
                    ' A failure to read a column header ends the whole restore, not just the
                    ' current column.
                    GoTo hell
                End Try
                If Was.ToUpper.StartsWith("TEXT:" & wasdes2 & "@@@") Then
                    ' < Breite >
                    wasdes = Split(Was, "@@@")
                    Try
                        ' The value is the text after the first colon; with no colon, InStr gives
                        ' 0, so the whole part is used. Each property sits in its own Try, so one
                        ' bad value skips only that property.
                        wasdes2 = Mid$(wasdes(1), InStr(wasdes(1), ":") + 1)
                        lg.Columns(i).Width = CType(wasdes2, Integer)
                    Catch ex As Exception
                    End Try
                    Try
                        wasdes2 = Mid$(wasdes(2), InStr(wasdes(2), ":") + 1)
                        lg.Columns(i).BandVerticalIndex = CType(wasdes2, Integer)
                    Catch ex As Exception
                    End Try
                    Try
                        wasdes2 = Mid$(wasdes(3), InStr(wasdes(3), ":") + 1)
                        Try
                            lg.Columns(i).BandHorizontalIndex = CType(wasdes2, Integer)
                        Catch ex As Exception
                        End Try
                    Catch ex As Exception
                    End Try
                    Try
                        wasdes2 = Mid$(wasdes(4), InStr(wasdes(4), ":") + 1)
                        Select Case wasdes2.ToUpper
                            Case "TRUE"
                                lg.Columns(i).Expanded = True
                            Case Else
                                lg.Columns(i).Expanded = False
                        End Select

                    Catch ex As Exception
                    End Try
                    Try
                        ' LastSortState is applied only when IsSorted is true. The comparison uses
                        ' the enum name that Save wrote, so "Descending" matches and anything else
                        ' means ascending.
                        wasdes2 = Mid$(wasdes(5), InStr(wasdes(5), ":") + 1)
                        Select Case wasdes2.ToUpper
                            Case "TRUE"
                                lg.Columns(i).IsSorted = True
                                wasdes2 = Mid$(wasdes(6), InStr(wasdes(6), ":") + 1)
                                Select Case wasdes2.ToUpper
                                    Case "DESCENDING"
                                        lg.Columns(i).LastSortState = PureComponents.EntrySet.Lists.SortDirection.Descending
                                    Case Else
                                        lg.Columns(i).LastSortState = PureComponents.EntrySet.Lists.SortDirection.Ascending
                                End Select

                            Case Else
                                lg.Columns(i).IsSorted = False
                        End Select
                    Catch ex As Exception
                    End Try
                    Try
                        wasdes2 = Mid$(wasdes(7), InStr(wasdes(7), ":") + 1)
                        If wasdes2 <> "" Then lg.Columns(i).BandName = wasdes2
                    Catch ex As Exception
                    End Try
                    ' The Visible part is parsed outside any Try, so a matching line needs at
                    ' least nine "@@@" parts; "TRUE" in any case shows the column, and anything
                    ' else hides it.
                    wasdes2 = Mid$(wasdes(8), InStr(wasdes(8), ":") + 1)
                    Select Case wasdes2.ToUpper
                        Case "TRUE"
                            lg.Columns(i).Visible = True
                        Case Else
                            lg.Columns(i).Visible = False
                    End Select
                    If wasdes.Length > 9 Then
                        Try
                            wasdes2 = Mid$(wasdes(9), InStr(wasdes(9), ":") + 1)
                            If wasdes2 <> "" Then hs.Add(ii, wasdes2)
                        Catch ex As Exception
                        End Try

                    End If


                    Exit For
                End If
            Next
        Next
hell:
        Return ""

    End Function
    ''' <summary>
    ''' Colors a Vorgabe_Spalte cell orange when its text differs from the Feldzuweisung_Spalte cell
    ''' in the same row, and transparent otherwise. Without CaseSensitiv, both texts are trimmed and
    ''' uppercased, so " abc" matches "ABC". An exception, such as a bad column index, silently
    ''' stops the loop at that row.
    ''' </summary>
    Public Sub LightGrid_Unterschiede_einfaerben(ByVal LG As PureComponents.EntrySet.Lists.LightGrid, ByVal Feldzuweisung_Spalte As Integer, ByVal Vorgabe_Spalte As Integer, Optional ByVal CaseSensitiv As Boolean = True)
        Try
            For i As Integer = 0 To LG.Rows.Count - 1
                ' UseLocalStyle is switched on before the cell's own Style is changed, and this is
                ' done for every row, matching or not.
                LG.Rows(i).Cells(Vorgabe_Spalte).UseLocalStyle = True
                If CaseSensitiv Then
                    If LG.Rows(i).Cells(Feldzuweisung_Spalte).Text <> LG.Rows(i).Cells(Vorgabe_Spalte).Text Then
                        LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Color.Orange
                    Else
                        LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Color.Transparent
                    End If

                Else
                    If LG.Rows(i).Cells(Feldzuweisung_Spalte).Text.ToUpper.Trim <> LG.Rows(i).Cells(Vorgabe_Spalte).Text.ToUpper.Trim Then
                        LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Color.Orange
                    Else
                        LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Color.Transparent
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub
    Public Sub LightGrid_Gesperrt_einfaerben(ByVal LG As PureComponents.EntrySet.Lists.LightGrid, ByVal GESPERRT_Spalte As Integer, ByVal Feldname_Spalte As Integer)
        Try
            For i As Integer = 0 To LG.Rows.Count - 1
                LG.Rows(i).Cells(Feldname_Spalte).UseLocalStyle = True
                ' A lock cell reading "true" in any case, with surrounding spaces ignored, grays
                ' the name cell; any other text resets it to transparent.
                If LG.Rows(i).Cells(GESPERRT_Spalte).Text.ToUpper.Trim = "TRUE" Then
                    LG.Rows(i).Cells(Feldname_Spalte).Style.BackColor = Color.LightGray
                Else
                    LG.Rows(i).Cells(Feldname_Spalte).Style.BackColor = Color.Transparent
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns a new list that PureAddContainerControls fills, starting from the given form.
    ''' </summary>
    Public Function PureAllControls(ByVal frm As Form) As ArrayList
        Dim AL As New ArrayList
        PureAddContainerControls(frm, AL)
        Return AL
    End Function
End Module
