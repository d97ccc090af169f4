Public Enum ValueLimitType As Byte
	None = 0
	Min = 1
	Max = 2
	''' <summary>
	''' Bit flags: MinMax is 3, so And with Min or Max tests each limit.
	''' </summary>
	MinMax = Min + Max
End Enum
