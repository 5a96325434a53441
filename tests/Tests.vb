''' <summary>
''' Tests the piano keyboard control on the main form by sending it mouse events and reading back
''' the pixels it paints. Each test starts from a fresh default form that is shown, so the keyboard
''' has a real size. B is the width of one white key: the default range runs from A0 (MIDI 21) to C8
''' (MIDI 108), which has 52 white keys. Mouse input goes through reflection and screen checks go
''' through DrawToBitmap, so no real pointer or screen capture is needed.
''' </summary>
Public Class Tests

    Dim F As frm_main
    Dim T As Tastatur
    Dim B As Single

    Public Sub New()
        'Jeder Test bekommt eine frische Standardinstanz von frm_main
        My.Forms.frm_main = Nothing
        F = My.Forms.frm_main
        F.Show()
        T = F.Tastatur1
        T.Refresh()
        ' For example, a width of 1040 pixels gives B = 20, so B/2 is the centre of the first
        ' white key.
        B = T.Width / 52
    End Sub

    Private Class Start
        Inherits My.MyApplication
        ''' <summary>
        ''' OnCreateMainForm is protected, so this subclass calls it to see which form application
        ''' startup would create.
        ''' </summary>
        Public Function Hauptform() As Form
            OnCreateMainForm()
            Hauptform = MainForm
        End Function
    End Class

    Sub Maus(ByVal Art As String, ByVal X As Single, ByVal Y As Single)
        ' Control.OnMouseMove and OnMouseLeave are protected, so reflection calls them directly.
        ' Passing MouseButtons.None tests only hover behaviour, never clicks.
        GetType(Control).GetMethod("OnMouse" & Art, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(T, New Object() {New MouseEventArgs(MouseButtons.None, 0, X, Y, 0)})
    End Sub

    Function Pixel(ByVal X As Single, ByVal Y As Single) As Integer
        ' Each call renders the whole control into a new bitmap, so the colour read reflects
        ' painting done after the most recent state change.
        Using Bild As New Bitmap(T.Width, T.Height)
            T.DrawToBitmap(Bild, New Rectangle(0, 0, T.Width, T.Height))
            Pixel = Bild.GetPixel(X, Y).ToArgb()
        End Using
    End Function

    <Fact> Sub Start_macht_frm_main_mit_Tastatur_zur_Hauptform()
        Dim Hauptform As Form = New Start().Hauptform()
        Assert.Same(My.Forms.frm_main, Hauptform)
        Assert.Contains(F.Tastatur1, Hauptform.Controls.Cast(Of Control))
    End Sub

    <Fact> Sub Ton_Name_deutsch_und_englisch()
        ' For 70, 70 Mod 12 = 10 gives "B" in German and "A#" in English, and 70 \ 12 - 1 = 4
        ' gives octave 4.
        Dim Midi() As Integer = {21, 60, 69, 70, 71, 72, 108}
        Assert.Equal("A0 C4 A4 B4 H4 C5 C8", Join(Midi.Select(AddressOf F.Get_Ton_Name).ToArray()))
        T.Sprache = 1
        Assert.Equal("A0 C4 A4 A#4 B4 C5 C8", Join(Midi.Select(AddressOf F.Get_Ton_Name).ToArray()))
    End Sub

    <Fact> Sub Taste_unter_dem_Zeiger_wird_benannt_und_hervorgehoben()
        ' A point near the bottom edge can only be on a white key, and x = B/2 falls on the first
        ' one, key 21.
        Maus("Move", B / 2, T.Height - 5)
        Assert.Equal(21, T.Aktuelle_Taste)
        Assert.Equal(F.Get_Ton_Name(21), F.lbl_ausgewählter_ton.Text)
        Assert.Equal(Color.LightSkyBlue.ToArgb(), Pixel(B / 2, T.Height - 5))
        T.Farbe_Zuweisen(21, 2)
        ' x = B is the border between the first two white keys, and the upper third there lies on
        ' black key 22.
        Maus("Move", B, T.Height / 3)
        Assert.Equal(22, T.Aktuelle_Taste)
        Assert.Equal(F.Get_Ton_Name(22), F.lbl_ausgewählter_ton.Text)
        Assert.Equal(Color.LightSkyBlue.ToArgb(), Pixel(B, T.Height / 3))
        Assert.Equal(Color.Red.ToArgb(), Pixel(B / 2, T.Height - 5))
        ' Moving off key 22 must repaint it with its plain black colour.
        Maus("Move", B * 1.5, T.Height - 5)
        Assert.Equal(Color.Black.ToArgb(), Pixel(B, T.Height / 3))
        Maus("Leave", 0, 0)
        Assert.Equal("", F.lbl_ausgewählter_ton.Text)
        Assert.Equal(0, T.Aktuelle_Taste)
        Assert.Equal(Color.White.ToArgb(), Pixel(B * 1.5, T.Height - 5))
        ' Even with selection highlighting turned off, the label still names the key under the
        ' pointer.
        T.Selektierung = False
        Maus("Move", B * 2.5, T.Height - 5)
        Assert.Equal(F.Get_Ton_Name(24), F.lbl_ausgewählter_ton.Text)
        Assert.Equal(Color.White.ToArgb(), Pixel(B * 2.5, T.Height - 5))
    End Sub

    <Fact> Sub Farben_und_Tonliste_werden_gezeichnet_und_zurückgesetzt()
        T.Farbe_Zuweisen(21, 1)
        T.Farbe_Zuweisen(22, 2)
        T.Set_TonlisteTon(21)
        Assert.Equal(Color.Green.ToArgb(), Pixel(B / 2, T.Height * 3 / 4))
        Assert.Equal(Color.Red.ToArgb(), Pixel(B, T.Height / 3))
        ' The tone list marker is checked in a band B*3/4 above the bottom edge of the key.
        Assert.Equal(Color.Orange.ToArgb(), Pixel(B / 2, T.Height - B * 3 / 4))
        T.Farbe_Zurücksetzen(22)
        Assert.Equal(Color.Black.ToArgb(), Pixel(B, T.Height / 3))
        T.Farbe_Zuweisen(22, 2)
        T.Alle_Farben_Zurücksetzen()
        T.Clear_TonListeTöne()
        Assert.Equal(Color.White.ToArgb(), Pixel(B / 2, T.Height * 3 / 4))
        Assert.Equal(Color.Black.ToArgb(), Pixel(B, T.Height / 3))
        Assert.Equal(Color.White.ToArgb(), Pixel(B / 2, T.Height - B * 3 / 4))
        T.Farbe_Zuweisen(21, 1)
        Maus("Move", B / 2, T.Height - 5)
        ' The colours are reset while key 21 is hovered, so leaving the key must not bring back
        ' the old green.
        T.Alle_Farben_Zurücksetzen()
        Maus("Leave", 0, 0)
        Assert.Equal(Color.White.ToArgb(), Pixel(B / 2, T.Height * 3 / 4))
    End Sub

    <Fact> Sub Tastenbereich_füllt_die_ganze_Breite()
        T.Unterer_Rand = 60
        T.Oberer_Rand = 71
        ' With only 60 to 71 shown, those keys stretch across the whole width, so the outermost
        ' pixels hit the end keys.
        Maus("Move", 1, T.Height - 2)
        Assert.Equal(60, T.Aktuelle_Taste)
        Maus("Move", T.Width - 1, T.Height - 2)
        Assert.Equal(71, T.Aktuelle_Taste)
    End Sub

    <Fact> Sub Text_fällt_durch_die_Tastatur_bis_der_Timer_hält()
        Dim Gesehen As Boolean = False
        Dim Ende As Date = Now.AddSeconds(20)
        T.Show_Text("Richtig", Color.Blue)
        ' DoEvents lets the timer ticks run, and the 20-second limit stops the test from hanging
        ' if the timer never stops.
        Do While T.Timer1.Enabled And Now < Ende
            Application.DoEvents()
            Gesehen = Gesehen Or Pixel(T.Width / 2, T.Height / 2) = Color.Blue.ToArgb()
        Loop
        Assert.True(Gesehen)
        Assert.False(T.Timer1.Enabled)
    End Sub

End Class
