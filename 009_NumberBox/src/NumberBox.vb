''' <summary>
''' A TextBox that holds a decimal number: key presses are filtered, and the text is rewritten when
''' the control validates. Reads and writes of Value pass through one chain: clamp to MinimumValue
''' if the Min flag is set, clamp to MaximumValue if the Max flag is set, then ApplySignLimits. Text
''' that is not numeric reads as MinimumValue.
''' </summary>
Public Class NumberBox
	Inherits TextBox

#Region "Class Variables"
	Private mblnAllowDecimal As Boolean = True
	Private mMinVal As Decimal = 0
	Private mMaxVal As Decimal = 0
	Private mValLimitType As ValueLimitType = ValueLimitType.None
#End Region

	Public Property AllowDecimal() As Boolean
		Get
			Return mblnAllowDecimal
		End Get
		Set(ByVal Value As Boolean)
			mblnAllowDecimal = Value
			If Not Value AndAlso InStr(MyBase.Text, ".") AndAlso IsNumeric(MyBase.Text) Then
				' CInt rounds rather than cuts, so "2.7" becomes "3".
				MyBase.Text = CInt(MyBase.Text)
			End If
		End Set
	End Property

	Public Shadows Property Value() As Decimal
		Get
			Dim dblTxtValue As Decimal

			If Not IsNumeric(MyBase.Text) Then
				dblTxtValue = mMinVal
			Else
				dblTxtValue = CDec(MyBase.Text)
			End If

			If mValLimitType And ValueLimitType.Min AndAlso dblTxtValue < mMinVal Then
				dblTxtValue = mMinVal
			End If

			If mValLimitType And ValueLimitType.Max AndAlso dblTxtValue > mMaxVal Then
				dblTxtValue = mMaxVal
			End If

			dblTxtValue = ApplySignLimits(dblTxtValue)

			Return dblTxtValue
		End Get
		Set(ByVal Value As Decimal)

			If mValLimitType And ValueLimitType.Min AndAlso Value < mMinVal Then
				Value = mMinVal
			End If

			If mValLimitType And ValueLimitType.Max AndAlso Value > mMaxVal Then
				Value = mMaxVal
			End If

			Value = ApplySignLimits(Value)

			MyBase.Text = Value
		End Set
	End Property

	Private Function ApplySignLimits(ByVal Value As Decimal) As Decimal
		' The checks run in this order, so with NonNegative and NonZero set, -5 becomes 0 and then
		' 1. With Positive and NonZero set, -5 becomes 5 and 0 becomes 1.
		If mValLimitType And ValueLimitType.NonNegative AndAlso Value < 0 Then Value = 0
		If mValLimitType And ValueLimitType.Positive AndAlso Value < 0 Then Value = -Value
		If mValLimitType And ValueLimitType.NonZero AndAlso Value = 0 Then Value = 1
		Return Value
	End Function

	Public Property MinimumValue() As Decimal
		Get
			Return mMinVal
		End Get
		Set(ByVal Value As Decimal)
			mMinVal = Value
		End Set
	End Property

	Public Property MaximumValue() As Decimal
		Get
			Return mMaxVal
		End Get
		Set(ByVal Value As Decimal)
			mMaxVal = Value
		End Set
	End Property

	Public Property ValueLimitType() As ValueLimitType
		Get
			Return mValLimitType
		End Get
		Set(ByVal Value As ValueLimitType)
			mValLimitType = Value
		End Set
	End Property

	Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
		Dim blnKeyOk As Boolean = False

		If IsNumeric(e.KeyChar) Then blnKeyOk = True
		If Asc(e.KeyChar) = 8 Then blnKeyOk = True
		' Code 46 is the period, so it is allowed here and then refused again below when decimals
		' are off.
		If Asc(e.KeyChar) = 46 Then blnKeyOk = True
		If e.KeyChar = "-" Then blnKeyOk = True
		If e.KeyChar = "." And Not mblnAllowDecimal Then blnKeyOk = False

		If Not blnKeyOk Then
			e.Handled = True
		End If

		MyBase.OnKeyPress(e)
	End Sub

	''' <summary>
	''' Writing back through the Value setter makes the limits show in the text once focus leaves.
	''' </summary>
	Private Sub NumberBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
		If Not IsNumeric(MyBase.Text) Then
			Value = mMinVal
		ElseIf Not mblnAllowDecimal AndAlso InStr(MyBase.Text, ".") Then
			' Math.Floor rounds down, so "3.7" becomes 3 and "-3.2" becomes -4.
			Value = Math.Floor(CDec(MyBase.Text))
		Else
			Value = CDec(MyBase.Text)
		End If
	End Sub
End Class
