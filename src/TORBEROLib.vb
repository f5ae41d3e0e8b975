Module TORBEROLib

    ''' <summary>
    ''' Waits for the next switch step: clears pressed_enter, then pumps messages until a switch
    ''' press, Esc or Space sets its flag.
    ''' </summary>
    Public Sub wait_for_step()
        pressed_enter = False
        Do Until pressed_enter Or pressed_esc Or pressed_a
            Application.DoEvents()
        Loop
    End Sub

End Module
