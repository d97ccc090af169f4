''' <summary>
''' Base for commands. It stores the name, description, category and actuators given to the
''' constructor, along with the main class reference, and leaves Start to subclasses. Subclasses
''' report text through Say, which raises TextOut, and signal completion through Finished_, which
''' raises Finished.
''' </summary>
<CLSCompliant(False)> Public MustInherit Class ComBase
  Implements ICom
  Public Event Finished() Implements ICom.Finished
  Public Event TextOut(ByVal Text As String) Implements ICom.TextOut
  Private mstrName As String
  Private mstrDescription As String
  ''' <summary>
  ''' The empty array set here is replaced by the constructor's argument.
  ''' </summary>
  Private mActuators As New ComActuatorArray()
  Private mstrCategory As String
  Public MustOverride Sub Start() Implements ICom.Start
  Private mMainClass As clsMain

  Public ReadOnly Property Name() As String Implements ICom.Name
    Get
      Return mstrName
    End Get
  End Property
  Public ReadOnly Property Actuators() As ComActuatorArray Implements ICom.Actuators
    Get
      Return mActuators
    End Get
  End Property
  Public ReadOnly Property Description() As String Implements ICom.Description
    Get
      Return mstrDescription
    End Get
  End Property
  Public ReadOnly Property Category() As String Implements ICom.Category
    Get
      Return mstrCategory
    End Get
  End Property
  Public ReadOnly Property MainClass() As clsMain
    Get
      Return mMainClass
    End Get
  End Property

  ''' <summary>
  ''' Category defaults to Miscellaneous, which then appears as one of the groups
  ''' ComArray.Categories returns.
  ''' </summary>
  Protected Sub New(ByVal nMainClass As clsMain, ByVal nName As String, ByVal nActuators As ComActuatorArray, ByVal nDescription As String, Optional ByVal nCategory As String = "Miscellaneous")
    mMainClass = nMainClass
    mstrName = nName
    mActuators = nActuators
    mstrDescription = nDescription
    mstrCategory = nCategory
  End Sub
  Protected Sub Say(ByVal Text As String)
    RaiseEvent TextOut(Text)
  End Sub
  Protected Sub Finished_()
    RaiseEvent Finished()
  End Sub
End Class
