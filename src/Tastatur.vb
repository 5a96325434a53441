''' <summary>
''' A piano keyboard control that lays out, paints and hit-tests keys indexed by MIDI number, and
''' writes the hovered key's name to a label on frm_main. Each paint recomputes colour, octave and
''' rectangle for every key into the shared Tasten array, and the mouse handlers hit-test against
''' those rectangles, so hovering finds nothing until the control has painted once. MalFarbe codes
''' are set by the public methods and by hovering, then drawn on the next Refresh. Show_Text starts
''' Timer1, which moves a line of text down the control until it passes the bottom edge.
''' </summary>
Public Class Tastatur

    ''' <summary>
    ''' The key currently holding the hover colour 3 and the colour it had before, so that colour
    ''' can be put back when the mouse leaves that key.
    ''' </summary>
    Dim Hv_MidiNr As Integer = 0
    Dim Hv_AlteFarbe As Integer = 0
    ''' <summary>
    ''' When False, hovering still updates the label and Aktuelle_Taste but recolours no key.
    ''' </summary>
    Dim Hoover As Boolean = True
    ''' <summary>
    ''' Starts above the control, so no text is visible until Show_Text moves it.
    ''' </summary>
    Dim Text_Y As Single = -100
    Dim Text_Inhalt As String
    Dim Text_Farbe As Color
    Public Sprache As Integer = 0

    'Farbe 0=schwarz
    'Farbe 1=weiss
    Structure Tasten_Info
        Public Farbe As Integer
        Public Bereich As Rectangle
        Public Oktave As Integer
        Public TonNr As Integer
        Public MIDINR As Integer
        Public MalFarbe As Integer
        Public TonListe As Boolean
    End Structure
    ''' <summary>
    ''' Indexed directly by MIDI number (0 to 250); only keys between Tast_Min and Tast_Max get a
    ''' rectangle when painted.
    ''' </summary>
    Dim Tasten(250) As Tasten_Info
    ''' <summary>
    ''' The defaults 21 to 108 are the 88 keys of a standard piano; the setters only refresh, and
    ''' the layout is rebuilt in the next paint.
    ''' </summary>
    Dim Tast_Min As Integer = 21
    Dim Tast_Max As Integer = 108
    ''' <summary>
    ''' 0 means no key is under the mouse.
    ''' </summary>
    Dim Hoover_Taste As Integer

    Public ReadOnly Property Aktuelle_Taste() As Integer
        Get
            Aktuelle_Taste = Hoover_Taste
        End Get
    End Property

    Public Property Unterer_Rand() As Integer
        Get
            Unterer_Rand = Tast_Min
        End Get
        Set(ByVal value As Integer)
            Tast_Min = value
            Me.Refresh()
        End Set
    End Property
    Public Property Oberer_Rand() As Integer
        Get
            Oberer_Rand = Tast_Max
        End Get
        Set(ByVal value As Integer)
            Tast_Max = value
            Me.Refresh()
        End Set
    End Property

    Public Sub Alle_Farben_Zurücksetzen()
        Dim i As Integer = 0
        For i = 0 To 250
            Tasten(i).MalFarbe = 0
        Next
        Me.Refresh()
    End Sub

    Public Property Selektierung() As Boolean
        Get
            Selektierung = Hoover
        End Get
        Set(ByVal value As Boolean)
            Hoover = value
        End Set
    End Property

    ''' <summary>
    ''' Does not refresh, so the orange dot appears only at the next paint.
    ''' </summary>
    Public Sub Set_TonlisteTon(ByVal MIDINr As Integer)
        Tasten(MIDINr).TonListe = True
    End Sub
    Public Sub Clear_TonListeTöne()
        Dim i As Integer = 0
        For i = 0 To 250
            Tasten(i).TonListe = False
        Next
    End Sub

    Public Sub Farbe_Zurücksetzen(ByVal MidiNr As Integer)
        Tasten(MidiNr).MalFarbe = 0
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' FarbNr 1 paints green, 2 red and 3 the hover blue; any other value paints the key's natural
    ''' white or black.
    ''' </summary>
    Public Sub Farbe_Zuweisen(ByVal MidiNr As Integer, ByVal FarbNr As Integer)
        Tasten(MidiNr).MalFarbe = FarbNr
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        'Überschreiben verhindert flimmern
    End Sub

    ''' <summary>
    ''' Each Timer1 tick adds 4 to Text_Y, so the text enters from -55 and scrolls down.
    ''' </summary>
    Public Sub Show_Text(ByVal AnzeigeText As String, ByVal Farbe As Color)
        Timer1.Enabled = True
        Text_Y = -55
        Text_Inhalt = AnzeigeText
        Text_Farbe = Farbe
    End Sub

    Private Sub Tastatur_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Tastatur_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        Hoover_Taste = 0
        frm_main.lbl_ausgewählter_ton.Text = ""
        If Tasten(Hv_MidiNr).MalFarbe = 3 Then
            Tasten(Hv_MidiNr).MalFarbe = Hv_AlteFarbe
        End If
        ' Setting Hv_MidiNr to 0 makes the next key hovered count as new, so it is highlighted
        ' again.
        Hv_MidiNr = Hoover_Taste
        Me.Refresh()
    End Sub

    Private Sub Tastatur_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim i As Integer

        ' A white key's rectangle covers only the part below the black keys, so the upper part
        ' between black keys matches no key. Bounds are inclusive, so neighbouring rectangles
        ' share an edge, and whites win there. Only 21 to 108 are searched, whatever the range
        ' bounds are.
        Hoover_Taste = 0
        'Weisse Tasten haben vorrang
        For i = 21 To 108
            If Tasten(i).Farbe = 1 Then
                If e.X >= Tasten(i).Bereich.X And e.X <= Tasten(i).Bereich.X + Tasten(i).Bereich.Width Then
                    If e.Y >= Tasten(i).Bereich.Y And e.Y <= Tasten(i).Bereich.Y + Tasten(i).Bereich.Height Then
                        Hoover_Taste = i
                        Exit For
                    End If
                End If
            End If
        Next
        'Keine weisse Taste, dann schwarze noch suchen
        If Hoover_Taste = 0 Then
            For i = 21 To 108
                If Tasten(i).Farbe = 0 Then
                    If e.X >= Tasten(i).Bereich.X And e.X <= Tasten(i).Bereich.X + Tasten(i).Bereich.Width Then
                        If e.Y >= Tasten(i).Bereich.Y And e.Y <= Tasten(i).Bereich.Y + Tasten(i).Bereich.Height Then
                            Hoover_Taste = i
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

        If Hoover_Taste > 0 Then
            frm_main.lbl_ausgewählter_ton.Text = frm_main.Get_Ton_Name(Hoover_Taste)
            If Hoover_Taste <> Hv_MidiNr Then
                ' Colour 3 marks the hover; only 3 is restored, so a colour assigned or reset while
                ' hovering is kept.
                If Tasten(Hv_MidiNr).MalFarbe = 3 Then
                    Tasten(Hv_MidiNr).MalFarbe = Hv_AlteFarbe
                End If

                Hv_MidiNr = Hoover_Taste
                If Hoover = True Then
                    Hv_AlteFarbe = Tasten(Hoover_Taste).MalFarbe
                    Tasten(Hoover_Taste).MalFarbe = 3
                End If
                Me.Refresh()
            End If
        Else
            frm_main.lbl_ausgewählter_ton.Text = ""
        End If

    End Sub

    Private Sub Tastatur_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        'Farbe je Ton der Oktave, ab C: 1=weiss, 0=schwarz
        Const Tasten_Muster As String = "101011010101"
        Dim i As Integer
        Dim Farbe As Integer
        Dim Weisse As Integer = 0
        Dim Links As Integer = 0
        ' The Double result is rounded to Integer: a height of 100 gives 66.67, stored as 67.
        Dim Schwarz_Höhe As Integer = Me.Height * 2 / 3

        For i = Tast_Min To Tast_Max
            Tasten(i).Farbe = Val(Mid(Tasten_Muster, i Mod 12 + 1, 1))
            Tasten(i).Oktave = i \ 12 - 1
            Tasten(i).TonNr = i Mod 12
            Tasten(i).MIDINR = i
            Weisse += Tasten(i).Farbe
        Next
        ' The default range has 52 white keys, so a width of 1040 gives Breite 20.
        Dim Breite As Single = Me.Width / Weisse
        'Weisse Taste: der Teil unter den schwarzen, schwarze Taste: mittig auf der Grenze
        For i = 0 To 250
            Tasten(i).Bereich = Rectangle.Empty
            ' Every rectangle is cleared first, so keys left outside a narrowed range keep no
            ' stale area.
            If i < Tast_Min Or i > Tast_Max Then Continue For
            If Tasten(i).Farbe = 1 Then
                Tasten(i).Bereich = New Rectangle(Links * Breite, Schwarz_Höhe, Breite, Me.Height - Schwarz_Höhe)
                Links += 1
            Else
                Tasten(i).Bereich = New Rectangle(Links * Breite - Breite / 3, 0, Breite * 2 / 3, Schwarz_Höhe)
            End If
        Next

        e.Graphics.Clear(Me.BackColor)
        ' Whites are drawn first so the black keys paint over them.
        For Farbe = 1 To 0 Step -1
            For i = Tast_Min To Tast_Max
                If Tasten(i).Farbe = Farbe Then
                    Dim Bereich As Rectangle = Tasten(i).Bereich
                    ' White keys are drawn full height even though their hit area is only the
                    ' lower part; Height - 1 keeps the bottom border inside the control.
                    If Farbe = 1 Then Bereich = New Rectangle(Bereich.X, 0, Bereich.Width, Me.Height - 1)
                    Dim Malfarbe As Color = IIf(Farbe = 1, Color.White, Color.Black)
                    Select Case Tasten(i).MalFarbe
                        Case 1 : Malfarbe = Color.Green
                        Case 2 : Malfarbe = Color.Red
                        Case 3 : Malfarbe = Color.LightSkyBlue
                    End Select
                    Using Pinsel As New SolidBrush(Malfarbe)
                        e.Graphics.FillRectangle(Pinsel, Bereich)
                    End Using
                    e.Graphics.DrawRectangle(Pens.DimGray, Bereich)
                    If Tasten(i).TonListe Then
                        ' A dot of diameter Breite / 2, centred across the key, with its top one
                        ' Breite above the bottom edge.
                        e.Graphics.FillEllipse(Brushes.Orange, Bereich.X + (Bereich.Width - Breite / 2) / 2, Bereich.Bottom - Breite, Breite / 2, Breite / 2)
                    End If
                End If
            Next
        Next

        Using Schrift As New Font(Me.Font.FontFamily, 28, FontStyle.Bold), Pinsel As New SolidBrush(Text_Farbe)
            e.Graphics.DrawString(Text_Inhalt, Schrift, Pinsel, (Me.Width - e.Graphics.MeasureString(Text_Inhalt, Schrift).Width) / 2, Text_Y)
        End Using
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Text_Y += 4
        ' Once the text passes the bottom, the timer stops and Text_Y stays there, so the text
        ' stays hidden until the next Show_Text.
        If Text_Y > Me.Height Then
            Timer1.Enabled = False
        End If
        Me.Refresh()
    End Sub

End Class
