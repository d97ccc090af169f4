Imports Geometry.Objects

Namespace ImportExport.HPGL
    ''' <summary>
    ''' Static class used to convert between Geometry objects and HPGL (design file format for plotters and milling devices) file data.
    ''' </summary>
    Public Module HPGL
        ''' <summary>
        ''' Converts geometry objects into HPGL file data.
        ''' </summary>
        ''' <param name="Objects">An ArrayList of the objects to export.</param>
        ''' <returns>The compiled HPGL file data.</returns>
        Public Function GenerateFileData(ByVal Objects As ArrayList) As String
            ' Every export starts with the "IN" command on its own CR LF line, and each object's
            ' HPGL text is appended after it.
            Dim Output As String = "IN" & ChrW(13) & ChrW(10)

            Dim HObject As IHPGL

            For Each HObject In Objects
                ' Every item in Objects must implement IHPGL, or the For Each conversion throws
                ' InvalidCastException.
                Output &= HObject.HPGLCommands(40)
            Next HObject

            Return Output
        End Function

        ''' <summary>
        ''' Converts HPGL file data (typically read from a document) into Geometry objects.
        ''' </summary>
        ''' <param name="FileData">The file data read from the HPGL file.</param>
        ''' <param name="ScaleFactor">The size of each unit. For converting design file into real-life units.</param>
        ''' <returns>ArrayList containing the result of the conversion.</returns>
        Public Function GenerateObjects(ByVal FileData As String, Optional ByVal ScaleFactor As Integer = 40) As ArrayList
            Dim tFileData As String = FileData
            ' Every line end, CR LF or a lone LF, becomes CR LF first.
            tFileData = Replace(Replace(tFileData, ChrW(13) & ChrW(10), ChrW(10)), ChrW(10), ChrW(13) & ChrW(10))
            ' Order matters. A ";" already followed by CR LF becomes one CR LF first, and only
            ' then do the remaining ";" split commands. For example, "PU0,0;PD10,10;" plus CR LF
            ' becomes "PU0,0", "PD10,10".
            tFileData = Replace(tFileData, ";" & ChrW(13) & ChrW(10), ChrW(13) & ChrW(10))
            tFileData = Replace(tFileData, ";", ChrW(13) & ChrW(10))

            ' CR LF pairs separate commands.
            Dim Lines As String() = Split(tFileData, ChrW(13) & ChrW(10))

            Dim Scan As Integer

            Dim Output As New ArrayList

            ' Relative keeps the mode set by the last PA or PR, and PU and PD coordinates are read
            ' in that mode.
            Dim Relative As Boolean = False
            Dim Pen As Boolean = False
            ' NoLine marks a PD with no coordinates. If the pen is then lifted, or the file ends,
            ' that becomes a single PointObject.
            Dim NoLine As Boolean = False

            ' LastPoint is the current pen position. It stays Nothing until the first coordinate
            ' pair is read.
            Dim LastPoint As PointD

            For Scan = 0 To UBound(Lines)
                ' Commands are identified by their first two characters, so shorter lines are
                ' skipped. This includes the empty strings left by splitting.
                If Len(Lines(Scan)) < 2 Then Continue For
                Select Case (Left(Lines(Scan), 2))
                    Case "PA" 'Absolute data
                        Relative = False
                        ' A bare "PA" only switches the mode; it does not move the pen.
                        If Len(Lines(Scan)) <= 2 Then Continue For
                        For Each Point As PointD In GetPoints(Lines(Scan), ScaleFactor)
                            If Pen = True Then
                                Output.Add(New Line(LastPoint, Point, True))
                            End If
                            LastPoint = Point
                            NoLine = False
                        Next
                    Case "PR" 'Relative data
                        Relative = True
                        If Len(Lines(Scan)) <= 2 Then Continue For
                        ' Every pair in one PR command is offset from the pen position after the
                        ' pair before it. At (1, 1) with ScaleFactor 40, "PR40,0,40,0" gives (2, 1)
                        ' then (3, 1).
                        For Each Point As PointD In GetPoints(Lines(Scan), ScaleFactor, True, LastPoint)
                            If Pen = True Then
                                Output.Add(New Line(LastPoint, Point, True))
                            End If
                            LastPoint = Point
                            NoLine = False
                        Next
                    Case "PU" 'Pen Up
                        Pen = False
                        If NoLine = True Then 'Output a Point object since NoLine = True 
                            Output.Add(New PointObject(LastPoint))
                            NoLine = False
                        End If
                        ' PU with coordinates only moves the pen; no object is produced.
                        Dim tmp As PointD() = GetPoints(Lines(Scan), ScaleFactor, Relative, LastPoint)
                        If UBound(tmp) > -1 Then 'Only move when new co-ordinates are given
                            LastPoint = tmp(UBound(tmp))
                        End If
                    Case "PD" 'Pen Down
                        Pen = True
                        Dim tmp As PointD() = GetPoints(Lines(Scan), ScaleFactor, Relative, LastPoint)
                        If UBound(tmp) = -1 Then 'No new co-ordinates given
                            'NoLine determines if Point() object is to be output or not.
                            NoLine = True
                        Else
                            NoLine = False
                        End If
                        For Each Point As PointD In tmp
                            Output.Add(New Line(LastPoint, Point, True))
                            LastPoint = Point
                        Next
                    Case "AA", "AR" 'Arc Absolute, Arc Relative
                        ' AA values are centre X, centre Y and the sweep. The start angle and
                        ' radius come from the centre to the current pen position. Fewer than
                        ' three values throws IndexOutOfRangeException.
                        Dim tLineData As String() = LineData(Lines(Scan))
                        Dim tPoint As New PointD(InvariantDecimal(tLineData(0)) / ScaleFactor, InvariantDecimal(tLineData(1)) / ScaleFactor)
                        ' For AR the centre is given as an offset from the current pen position.
                        If Left(Lines(Scan), 2) = "AR" Then tPoint = tPoint + LastPoint
                        Dim Radius As Decimal = LineLen(tPoint, LastPoint)
                        Dim StartAngle As Angle = Angle.BetweenPoints(tPoint, LastPoint, True)
                        Dim EndAngle As Angle = StartAngle + Angle.D(InvariantDecimal(tLineData(2)), False)
                        'Arcs are always set anticlockwise, so a negative (clockwise) sweep runs from its end to its start
                        Output.Add(If(InvariantDecimal(tLineData(2)) < 0, New Arc(tPoint, Radius, EndAngle, StartAngle), New Arc(tPoint, Radius, StartAngle, EndAngle)))
                        ' The pen ends at the arc's end point, where the next command starts.
                        LastPoint = PointD.ByStartAngleLength(tPoint, EndAngle, Radius)
                        NoLine = False
                    Case "CI" 'Circle
                        Dim tLineData As String() = LineData(Lines(Scan))
                        ' The circle is centred on the current pen position. The radius is the
                        ' first value divided by ScaleFactor.
                        Output.Add(New Circle(LastPoint, CDec(Double.Parse(tLineData(0), System.Globalization.CultureInfo.InvariantCulture) / ScaleFactor)))
                        NoLine = False
                    Case Else
                        'Unknown command
                End Select
            Next Scan

            If NoLine = True Then 'Output a Point object since NoLine = True and is now at the end of the line sequence.
                Output.Add(New PointObject(LastPoint))
            End If

            Return Output
        End Function

        ''' <summary>
        ''' Commas and spaces both separate values. "PA10,20" gives {"10", "20"}, and a bare "PU"
        ''' gives {""}.
        ''' </summary>
        Private Function LineData(Line As String) As String()
            Dim t As String = Line
            t = Replace(t, ",", " ")
            t = Right(t, Len(t) - 2) 'The first two characters are the command (eg. "PU")
            Return Split(t, " ")
        End Function
        Private Function GetPoints(Line As String, Optional ByVal ScaleFactor As Integer = 40, Optional ByVal Relative As Boolean = False, Optional ByVal LastPoint As Object = Nothing) As PointD()
            Dim tLineData As String() = LineData(Line)
            ' A command with no values yields no points.
            If tLineData(0) = "" Then
                Return New PointD() {}
            End If
            ' Values must come in X,Y pairs. Four values give an upper bound of 1, which is two
            ' points. With an odd count, the loop reads past the array and throws
            ' IndexOutOfRangeException.
            Dim Output(CInt(((UBound(tLineData) + 1) / 2) - 1)) As PointD 'UBound + 1 = No of values. No of values / 2 = No of points in file.
            Dim Scan As Integer

            For Scan = 0 To UBound(tLineData) Step 2
                Dim tPoint As New PointD(InvariantDecimal(tLineData(Scan)) / ScaleFactor, InvariantDecimal(tLineData(Scan + 1)) / ScaleFactor)
                Dim tPointO As Object = tPoint 'To stop premature casting
                If Relative = True Then 'Co-ordinates adjusted to make them relative
                    ' Every pair is offset from the pair before it, the first from the LastPoint passed in.
                    tPointO = CType(tPointO, PointD) + CType(LastPoint, PointD)
                    LastPoint = tPointO
                End If
                Output(CInt(Scan / 2)) = CType(tPointO, PointD)
            Next Scan

            Return Output
        End Function
    End Module
End Namespace
