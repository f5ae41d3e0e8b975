''' <summary>
''' Switch and key flags shared by the form's handlers and every toy's press loop.
''' </summary>
Module Keystrokes
    ' Switch 1 (Enter or a click) was accepted; wait_for_step clears it before each wait.
    Public pressed_enter As Boolean
    ' Esc, or a double-click on the exit link: back to the toy menu.
    Public pressed_esc As Boolean
    ' Switch 2 (Space): on to the next toy.
    Public pressed_a As Boolean
    ' Set by the toys before their first press.
    Public up_pressed As Boolean
    ' The last press was released, so picbox_Mousedown may take the next one.
    Public up_clicked As Boolean
End Module
