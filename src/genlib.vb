''' <summary>
''' General helpers used by every toy.
''' </summary>
Module genlib

    ''' <summary>
    ''' The busy-wait delay: parm_times runs of an empty loop of parm_cycles steps, the loop that
    ''' Calculate_Initial_Speed calibrates and move_calibration_object shows.
    ''' </summary>
    Public Sub kill_time(ByVal parm_cycles As Double, ByVal parm_times As Integer)
        Dim i As Double
        Dim j As Integer
        For j = 1 To parm_times
            For i = 1 To parm_cycles

            Next
        Next
    End Sub

    Public Sub switchStrings(ByRef parm_a As String, ByRef parm_b As String)
        Dim temp As String = parm_a
        parm_a = parm_b
        parm_b = temp
    End Sub

    Public Sub switchIntegers(ByRef parm_a As Integer, ByRef parm_b As Integer)
        Dim temp As Integer = parm_a
        parm_a = parm_b
        parm_b = temp
    End Sub

End Module
