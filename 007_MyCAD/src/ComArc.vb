''' <summary>
''' Interactive command that builds an arc one input at a time, using a string-keyed step held in
''' mstrComPos; Start sets the first step and ComIn advances it. The default path takes a center,
''' then a start point that fixes the radius and start angle, then an end point, an absolute angle,
''' a sweep angle or an arc length. The three-point path takes a start point, an end point, and then
''' either a third point on the circumference or a sweep angle. MouseMove reads the same step to
''' update dashed previews and the arc in the overlay list, and the focus handlers hide and restore
''' that arc. Finish records the arc for undo, adds it to the drawing's objects and clears overlay
''' state through Cancel, while Undo and Redo remove or re-add that same arc.
''' </summary>
<System.CLSCompliant(False)> Public Class ComArc
    Inherits ComInputBase
    Implements IComIcon, IComObjectConstructor, UndoRedo.IUndoRedo, IComInfoProvider

    ''' <summary>
    ''' Arc being built; in the center-point path it is created on the first point but only added to
    ''' the overlay list once the start point is known, while in the three-point path a new one
    ''' replaces it on each mouse move and on the final input.
    ''' </summary>
    Private mArc As ObjArc
    ''' <summary>
    ''' Dashed previews exist only between the center and start point inputs: the line runs from the
    ''' center to the cursor and the circle's radius tracks the cursor distance.
    ''' </summary>
    Private mPreviewLine As ObjLine
    Private mPreviewCircle As ObjCircle

    ''' <summary>
    ''' When True, cursor and typed input set StartAngle instead of EndAngle; Invert toggles it and
    ''' also swaps the two angles.
    ''' </summary>
    Private mblnInvert As Boolean

    ''' <summary>
    ''' Current step name; ComIn, MouseMove, IsRequestingPoint and RegainedFocus compare against
    ''' these exact strings, so renaming a step means changing every comparison.
    ''' </summary>
    Private mstrComPos As String

    Public Overrides ReadOnly Property IsRequestingPoint() As Boolean
        Get
            ' False only in the sweep and length steps, where the expected input is a plain number
            ' rather than a point.
            Return (mstrComPos = "CSE EndPoint Sweep" OrElse mstrComPos = "CSE EndPoint Length") = False
        End Get
    End Property

    Public Sub New(ByVal nMainClass As clsMain)
        MyBase.New(nMainClass, "Arc", New ComActuatorArray(New ComActuator() {New ComActuator("Arc", 0)}), "Creates a new arc", "Drawing")

        mArc = Nothing
        mPreviewLine = Nothing
        mPreviewCircle = Nothing
        mblnInvert = False
        mpntTPStart = Nothing : mpntTPEnd = Nothing
    End Sub

#Region " Input Automata Mechanism Support "
    Public Overrides Sub Start()
        Call AvailableCommands.Clear()
        Call AvailableCommands.Add(New ComAvailable("Three_point", "Three point", True, False))

        Call Prompt_("Enter center point of arc" & Me.MainClass.FormatOfPointInput() & " or " & AvailableCommands.GenerateAvailableCommandString)
        mstrComPos = "CSE CenterPoint"
        ' Resetting here keeps a previous run's direction from carrying into a new arc.
        mblnInvert = False
    End Sub

    Public Shadows ReadOnly Property Icon() As Bitmap Implements IComIcon.Icon
        Get
            Return My.Resources.Draw_Arc
        End Get
    End Property

    Public ReadOnly Property ObjectUnderConstruction() As Object Implements IComObjectConstructor.ObjectUnderConstruction
        Get
            Return mArc
        End Get
    End Property

    Public Overrides Sub ComIn(ByVal Command As String)
        If mstrComPos = "CSE CenterPoint" Then
            Dim ptCenter As Geometry.Objects.PointD
            If Is2DPoint(Command, ptCenter) = True Then
                mArc = New ObjArc(Me.MainClass)
                mArc.Center = ptCenter

                ' Starts with zero length at the center; MouseMove moves Point2 to the cursor.
                mPreviewLine = New ObjLine(Me.MainClass, New Geometry.Objects.Line(ptCenter, ptCenter, True))
                mPreviewCircle = New ObjCircle(Me.MainClass, New Geometry.Objects.Circle(ptCenter, 0))

                mPreviewLine.Info.CustomPen = New Pen(My.Settings.ObjectColor, 1)
                mPreviewCircle.Info.CustomPen = New Pen(My.Settings.ObjectColor, 1)

                Dim dashValues(1) As Single
                ' Dash pattern of 1 unit drawn and 5 units skipped, scaled by the pen width of 1.
                dashValues(0) = 1 : dashValues(1) = 5
                mPreviewLine.Info.CustomPen.DashPattern = dashValues
                mPreviewCircle.Info.CustomPen.DashPattern = dashValues

                Me.MainClass.OverlayObjects.Add(mPreviewLine)
                Me.MainClass.OverlayObjects.Add(mPreviewCircle)

                ' mArc is deliberately not in the overlay list yet; RegainedFocus relies on this
                ' for the CSE StartPoint step.
                Me.Prompt_("Enter start point of arc" & Me.MainClass.FormatOfPointOrConstructorInput())
                mstrComPos = "CSE StartPoint"
            ElseIf Command = "Three_point" Then
                Me.Prompt_("Enter start point of arc" & Me.MainClass.FormatOfPointInput)
                ' The three-point path offers no named options.
                AvailableCommands.Clear()
                mstrComPos = "TP Start"
            Else
                Me.NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "CSE StartPoint" Then
            Dim ptStart As Geometry.Objects.PointD
            ' The center is passed as the reference point for constructor input.
            If Is2DPointOrConstructor(Command, mArc.Center, ptStart) = True Then
                mArc.Radius = Geometry.Functions.LineLen(ptStart, mArc.Center)
                mArc.StartAngle = Geometry.Angle.BetweenPoints(mArc.Center, ptStart, True)
                ' Example: center (0,0) and start (3,4) give radius 5; the end angle is set 0.01
                ' degrees past the start so the arc has a non-zero sweep until the cursor moves
                ' it.
                mArc.EndAngle = Geometry.Angle.D(mArc.StartAngle.Degrees + 0.01, False)

                Me.MainClass.OverlayObjects.Add(mArc)
                Me.MainClass.OverlayObjects.Remove(mPreviewLine)
                Me.MainClass.OverlayObjects.Remove(mPreviewCircle)
                ' Clearing these stops MouseMove from updating the previews.
                mPreviewLine = Nothing
                mPreviewCircle = Nothing

                Me.MainClass.GraphicsHandler.Present()

                AvailableCommands.Clear()
                AvailableCommands.Add(New ComAvailable("Sweep_angle", "Sweep Angle", False, True))
                AvailableCommands.Add(New ComAvailable("Length", "Arc Length", False, True))
                AvailableCommands.Add(New ComAvailable("Invert", "Invert Arc Direction", True, True))
                Me.Prompt_("Enter end point or angle of arc" & Me.MainClass.FormatOfAngleOrPointOrConstructorInput() & " or " & AvailableCommands.GenerateAvailableCommandString)
                mstrComPos = "CSE EndPoint"
            Else
                Me.NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "CSE EndPoint" Then
            Dim ptEnd As Geometry.Objects.PointD

            ' Only the direction from the center is used; the point's distance is ignored and the
            ' radius stays as set by the start point.
            If Is2DPointOrConstructor(Command, mArc.Center, ptEnd) = True Then
                If mblnInvert = True Then
                    mArc.StartAngle = Geometry.Angle.BetweenPoints(mArc.Center, ptEnd, True)
                Else
                    mArc.EndAngle = Geometry.Angle.BetweenPoints(mArc.Center, ptEnd, True)
                End If

                Me.Finish()
            ElseIf IsNumeric(Command) = True Then
                If mblnInvert = True Then
                    mArc.StartAngle = Geometry.Angle.D(CDec(Command), False)
                Else
                    mArc.EndAngle = Geometry.Angle.D(CDec(Command), False)
                End If

                Me.Finish()
            ElseIf Command = "Invert" Then
                ' Swapping keeps the same two positions but reverses the direction. Afterwards the
                ' picked start angle sits in EndAngle, which is why the inverted branches set
                ' StartAngle.
                mblnInvert = Not mblnInvert

                Dim anglOld As Geometry.Angle = mArc.EndAngle
                mArc.EndAngle = mArc.StartAngle
                mArc.StartAngle = anglOld

                Me.MainClass.GraphicsHandler.Present()
            ElseIf Command = "Sweep_angle" Then
                AvailableCommands.Clear()
                Me.Prompt_("Enter sweep angle" & Me.MainClass.FormatOfAngleInput)
                ' Hidden while a number is typed, since the cursor no longer drives the arc.
                Me.MainClass.OverlayObjects.Remove(mArc)
                Me.MainClass.GraphicsHandler.Present()
                mstrComPos = "CSE EndPoint Sweep"
            ElseIf Command = "Length" Then
                AvailableCommands.Clear()
                Me.Prompt_("Enter arc length")
                Me.MainClass.OverlayObjects.Remove(mArc)
                Me.MainClass.GraphicsHandler.Present()
                mstrComPos = "CSE EndPoint Length"
            Else
                Me.NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "CSE EndPoint Sweep" Then
            If IsNumeric(Command) = True Then
                If mblnInvert = True Then
                    ' When inverted, the picked start angle is in EndAngle after the swap, so the
                    ' sweep is measured back from it. Not inverted, a start of 30° with input 90
                    ' gives an end of 120°.
                    mArc.StartAngle = mArc.EndAngle - Geometry.Angle.D(CDec(Command), False)
                Else
                    mArc.EndAngle = mArc.StartAngle + Geometry.Angle.D(CDec(Command), False)
                End If
                Me.Finish()
            Else
                Me.NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "CSE EndPoint Length" Then
            If IsNumeric(Command) = True Then
                If mblnInvert = True Then
                    ' Length divided by radius is the sweep in radians: radius 10 and length 5
                    ' give 0.5 rad, about 28.6°.
                    mArc.StartAngle = mArc.EndAngle - Geometry.Angle.R(CDec(Command) / mArc.Radius, False)
                Else
                    mArc.EndAngle = mArc.StartAngle + Geometry.Angle.R(CDec(Command) / mArc.Radius, False)
                End If
                Me.Finish()
            Else
                Me.NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "TP Start" Then
            Dim ptStart As Geometry.Objects.PointD
            ' Plain point only, because there is no earlier point for a constructor to reference.
            If Is2DPoint(Command, ptStart) Then
                mpntTPStart = ptStart
                Me.Prompt_("Enter end point of arc" & Me.MainClass.FormatOfPointOrConstructorInput())
                mstrComPos = "TP End"
            Else
                Me.NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "TP End" Then
            Dim ptEnd As Geometry.Objects.PointD

            ' The start point is the reference here; the end point is the reference for the third
            ' point.
            If Is2DPointOrConstructor(Command, mpntTPStart, ptEnd) Then
                mpntTPEnd = ptEnd
                Me.Prompt_("Enter a point on the arc's circumference" & Me.MainClass.FormatOfPointOrConstructorInput() & " or it's sweep angle")
                mstrComPos = "TP Final"
            Else
                Me.NotifyInvalidInput()
            End If
        ElseIf mstrComPos = "TP Final" Then
            Dim ptFinal As Geometry.Objects.PointD

            If Is2DPointOrConstructor(Command, mpntTPEnd, ptFinal) Then
                ' MouseMove may have left a preview arc in the overlay list, so it is removed and
                ' the view refreshed only when present.
                Dim blnRemove As Boolean = Me.MainClass.OverlayObjects.Contains(mArc)

                If blnRemove = True Then
                    Me.MainClass.OverlayObjects.Remove(mArc)
                    Me.MainClass.GraphicsHandler.Present()
                End If

                Try
                    ' Any exception from building the arc is reported and the step stays TP Final,
                    ' so another input can be tried.
                    mArc = New ObjArc(Me.MainClass, New Geometry.Objects.Arc(mpntTPStart, mpntTPEnd, ptFinal, Me.MainClass.Leniancy))
                    Finish()
                Catch excError As Exception
                    Me.Say(excError.Message)
                End Try
            ElseIf IsNumeric(Command) Then
                Dim blnRemove As Boolean = Me.MainClass.OverlayObjects.Contains(mArc)

                If blnRemove = True Then
                    Me.MainClass.OverlayObjects.Remove(mArc)
                    Me.MainClass.GraphicsHandler.Present()
                End If

                Try
                    ' A number is taken as the sweep angle in degrees between the already chosen
                    ' start and end points.
                    mArc = New ObjArc(Me.MainClass, New Geometry.Objects.Arc(mpntTPStart, mpntTPEnd, Geometry.Angle.D(CDec(Command), False), Me.MainClass.Leniancy))
                    Finish()
                Catch excError As Exception
                    Me.Say(excError.Message)
                End Try
            Else
                Me.NotifyInvalidInput()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears overlays and the three-point points but leaves mstrComPos as it is; Start sets it
    ''' again.
    ''' </summary>
    Public Overrides Sub Cancel()
        If mArc IsNot Nothing Then
            Me.MainClass.OverlayObjects.Remove(mArc)
            mArc = Nothing
        End If
        If mPreviewLine IsNot Nothing Then
            Me.MainClass.OverlayObjects.Remove(mPreviewLine)
            mPreviewLine = Nothing
        End If
        If mPreviewCircle IsNot Nothing Then
            Me.MainClass.OverlayObjects.Remove(mPreviewCircle)
            mPreviewCircle = Nothing
        End If

        mpntTPStart = Nothing : mpntTPEnd = Nothing

        Me.MainClass.GraphicsHandler.Present()
    End Sub

    Private Sub Finish()
        Me.Say("Arc created.")

        ' These must run before Cancel, which removes mArc from the overlay and sets it to
        ' Nothing. The undo item keeps the arc as Data and this command as the handler for Undo
        ' and Redo.
        Me.MainClass.UndoRedo.Add(New UndoRedo.UndoRedoItem("Create Arc", mArc, Me))
        Me.MainClass.Objects.Add(mArc)
        Me.MainClass.IsSaved = False

        ' Takes the finished arc out of the overlay list, so it is drawn only through Objects.
        Me.Cancel()
        Me.MainClass.RedrawGraphics()

        mArc = Nothing

        Me.Finished_()
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim blnRepaint As Boolean = False
        ' Every preview below uses this converted point, since it is measured against drawing
        ' points such as the arc center.
        Dim ptCursor As Geometry.Objects.PointD = Me.MainClass.ZP.APIn(New Geometry.Objects.PointD(e.X, e.Y))

        If mPreviewLine IsNot Nothing Then
            mPreviewLine.Point2 = ptCursor
            blnRepaint = True
        End If

        If mPreviewCircle IsNot Nothing Then
            mPreviewCircle.Radius = Geometry.Functions.LineLen(mPreviewCircle.Center, ptCursor)
            blnRepaint = True
        End If

        ' Only info is shown in this step; the arc is not in the overlay list yet.
        If mstrComPos = "CSE StartPoint" Then
            If My.Settings.ShowComInfo = True Then
                RaiseEvent ProvideInfo("Radius=" & Math.Round(Geometry.Functions.LineLen(ptCursor, mArc.Center), 2) & vbNewLine & "StartAngle=" & Math.Round(Geometry.Angle.BetweenPoints(mArc.Center, ptCursor, True).Degrees, 2) & "°")
            End If
        ElseIf mstrComPos = "CSE EndPoint" Then
            ' The cursor moves the same end that typed input would set.
            If mblnInvert = True Then
                mArc.StartAngle = Geometry.Angle.BetweenPoints(mArc.Center, ptCursor, True)
            Else
                mArc.EndAngle = Geometry.Angle.BetweenPoints(mArc.Center, ptCursor, True)
            End If

            blnRepaint = True

            If My.Settings.ShowComInfo = True Then
                RaiseEvent ProvideInfo("Radius=" & Math.Round(mArc.Radius, 2) & vbNewLine & "StartAngle=" & Math.Round(mArc.StartAngle.Degrees, 2) & "°" & vbNewLine & "EndAngle=" & Math.Round(mArc.EndAngle.Degrees, 2) & "°" & vbNewLine & "Length=" & Math.Round(mArc.Length, 2))
            End If
        ElseIf mstrComPos = "TP Final" Then
            ' The preview arc is rebuilt on each move; the old one is removed first so only one
            ' stays in the overlay list.
            Dim blnRemove As Boolean = Me.MainClass.OverlayObjects.Contains(mArc)

            If blnRemove = True Then
                Me.MainClass.OverlayObjects.Remove(mArc)
            End If

            Try
                mArc = New ObjArc(Me.MainClass, New Geometry.Objects.Arc(mpntTPStart, mpntTPEnd, ptCursor, Me.MainClass.Leniancy))
                Me.MainClass.OverlayObjects.Add(mArc)

                blnRepaint = True

                If My.Settings.ShowComInfo = True Then
                    RaiseEvent ProvideInfo("Radius=" & Math.Round(mArc.Radius, 2) & vbNewLine & "SweepAngle=" & Math.Round(mArc.SweepAngle.Degrees, 2) & "°" & vbNewLine & "Length=" & Math.Round(mArc.Length, 2))
                End If
            Catch
                If My.Settings.ShowComInfo = True Then
                    RaiseEvent ProvideInfo("")
                End If
            End Try
        End If

        ' A single Present per move covers all the preview changes above.
        If blnRepaint Then Me.MainClass.GraphicsHandler.Present()
    End Sub

    Public Overrides Sub LostFocus()
        ' Only the arc is hidden; the dashed previews remain in the overlay list.
        If mArc IsNot Nothing Then
            Me.MainClass.OverlayObjects.Remove(mArc)
            Me.MainClass.GraphicsHandler.Present()
        End If
    End Sub

    Public Overrides Sub RegainedFocus()
        Me.RePrompt()
        ' In the CSE StartPoint step the arc exists but only the previews are shown, so it is kept
        ' out of the overlay list.
        If mArc IsNot Nothing AndAlso mstrComPos <> "CSE StartPoint" AndAlso Me.MainClass.OverlayObjects.Contains(mArc) = False Then
            Me.MainClass.OverlayObjects.Add(mArc)
            Me.MainClass.GraphicsHandler.Present()
        End If
    End Sub

#End Region

    Public Event ProvideInfo As IComInfoProvider.ProvideInfoEventHandler Implements IComInfoProvider.ProvideInfo

    Public Sub Undo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Undo
        ' Item.Data is the arc stored by Finish; Undo removes it and Redo adds the same instance
        ' back.
        Me.MainClass.Objects_Remove(Item.Data)
    End Sub

    Public Sub Redo(ByVal Item As UndoRedo.UndoRedoItem) Implements UndoRedo.IUndoRedo.Redo
        Me.MainClass.Objects.Add(Item.Data)
    End Sub

    Public Overrides ReadOnly Property AllowComObjectModifierStack() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Start and end points of the three-point path, set in the TP Start and TP End steps and reset
    ''' to Nothing by New and Cancel.
    ''' </summary>
    Private mpntTPStart, mpntTPEnd As Geometry.Objects.PointD
End Class
