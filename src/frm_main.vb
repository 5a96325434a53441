Public Class frm_main

    ''' <summary>
    ''' Notenname mit Oktave, MIDI 60 = C4; Sprache 0 deutsch, 1 englisch.
    ''' </summary>
    Public Function Get_Ton_Name(ByVal MidiNr As Integer) As String
        Dim Namen As String = "C Cis D Dis E F Fis G Gis A B H"
        If Tastatur1.Sprache = 1 Then Namen = "C C# D D# E F F# G G# A A# B"
        Get_Ton_Name = Split(Namen)(MidiNr Mod 12) & (MidiNr \ 12 - 1)
    End Function

End Class
