''' <summary>
''' Pointer interaction state of a control: idle, hovered or pressed.
''' </summary>
Public Enum MouseState
    Normal = 0
    MouseOver = 1
    MouseDown = 2
End Enum
