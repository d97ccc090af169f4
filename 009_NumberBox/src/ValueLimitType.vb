Public Enum ValueLimitType As Byte
	None = 0
	Min = 1
	Max = 2
	''' <summary>
	''' Bit flags: MinMax is 3, so And with Min or Max tests each limit.
	''' </summary>
	MinMax = Min + Max
	Both = MinMax
	''' <summary>
	''' The value is held from MinimumValue to MaximumValue, as MinMax.
	''' </summary>
	NotLessThanMaximum = MinMax
	''' <summary>
	''' The value is held at MinimumValue or above, as Min.
	''' </summary>
	NotGreaterThanMinimum = Min
	''' <summary>
	''' A negative value becomes 0.
	''' </summary>
	NonNegative = 4
	''' <summary>
	''' A negative value loses its sign.
	''' </summary>
	Positive = 8
	''' <summary>
	''' A zero value becomes 1.
	''' </summary>
	NonZero = 16
End Enum
