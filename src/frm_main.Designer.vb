<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_main
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl_ausgewählter_ton = New System.Windows.Forms.Label()
        Me.Tastatur1 = New PitchEarTrainer.Tastatur()
        Me.SuspendLayout()
        '
        'lbl_ausgewählter_ton
        '
        Me.lbl_ausgewählter_ton.AutoSize = True
        Me.lbl_ausgewählter_ton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_ausgewählter_ton.Location = New System.Drawing.Point(12, 9)
        Me.lbl_ausgewählter_ton.Name = "lbl_ausgewählter_ton"
        Me.lbl_ausgewählter_ton.Size = New System.Drawing.Size(0, 24)
        '
        'Tastatur1
        '
        Me.Tastatur1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Tastatur1.Name = "Tastatur1"
        Me.Tastatur1.Size = New System.Drawing.Size(764, 110)
        '
        'frm_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(764, 150)
        Me.Controls.Add(Me.Tastatur1)
        Me.Controls.Add(Me.lbl_ausgewählter_ton)
        Me.Name = "frm_main"
        Me.Text = "PitchEarTrainer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lbl_ausgewählter_ton As System.Windows.Forms.Label
    Friend WithEvents Tastatur1 As PitchEarTrainer.Tastatur
End Class
