''' <summary>
''' Provides functions for handling mouse events
''' and controling the selection process.
''' </summary>
''' <remarks>
''' Events must have single ByVal-passed values as their parameters.
''' Classes will usually be based on other, more defined, classes.
''' </remarks>
<CLSCompliant(False)> Public Interface ICom
    Sub Start()
    ReadOnly Property Name() As String
    ReadOnly Property Description() As String
    ReadOnly Property Category() As String
    ReadOnly Property Actuators() As ComActuatorArray
    Event Finished()
    Event TextOut(ByVal Text As String)
End Interface


''' <summary>
''' For commands that change the mouse cursor. ResetCursor restores it afterwards.
''' </summary>
Public Interface IComCursorChanger
    Event ChangeCursor(ByVal Cursor As System.Windows.Forms.Cursor)
    Event ResetCursor()
End Interface


Public Interface IComInfoProvider
    ''' <summary>
    ''' Provides information on the command's state or situation.
    ''' </summary>
    ''' <param name="Info">The information given.</param>
    Event ProvideInfo(ByVal Info As String)
End Interface


<CLSCompliant(False)> Public Interface IComInput
    ''' <summary>
    ''' Commands the programed object for input.
    ''' </summary>
    ''' <remarks>Calling this when the command does not require input will make it start.</remarks>
    Sub ComIn(ByVal Command As String)
    Sub MouseDown(ByVal e As MouseEventArgs)
    Sub MouseMove(ByVal e As MouseEventArgs)
    Sub Cancel()
    Sub RegainedFocus()
    Sub LostFocus()
    Function CheckInput(ByVal Command As String) As String

    Sub NotifyInvalidInput()
    ReadOnly Property IsRequestingPoint() As Boolean
    ReadOnly Property AllowComObjectModifierStack() As Boolean
    ReadOnly Property AvailableCommands() As ComAvailableArray
    Event AddCommandToPromptHistory(ByVal Command As String)

    Event Prompt(ByVal Text As String)
End Interface


''' <summary>
''' Drawing objects expose their ObjInfo here. PWUndoRedo uses it to reach the main class undo list.
''' </summary>
<CLSCompliant(False)> Public Interface IObj
    Property Info() As ObjInfo
End Interface


''' <summary>
''' A command with an image for the menus.
''' </summary>
Public Interface IComIcon
    ReadOnly Property Icon() As System.Drawing.Bitmap
End Interface


''' <summary>
''' A command that builds an object from points; snapping reads the object built so far.
''' </summary>
Public Interface IComObjectConstructor
    ReadOnly Property ObjectUnderConstruction() As Object
End Interface


''' <summary>
''' A command that selects objects: it keeps the current selection and doesn't run on top of the object selector.
''' </summary>
Public Interface IComObjectSelector
End Interface


''' <summary>
''' A command that changes objects: it runs on top of another command only where that one's AllowComObjectModifierStack allows.
''' </summary>
Public Interface IComObjectModifier
End Interface
