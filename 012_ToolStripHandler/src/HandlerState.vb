''' <summary>
''' Passed as the host index: where the toolbars' items start in the host menu.
''' </summary>
Public Enum HandlerState
    ToolBars = 0    ' the host menu holds the toolbar items alone, from the top
End Enum
