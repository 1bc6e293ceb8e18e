Partial Class frmPortada
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureMapa As System.Windows.Forms.PictureBox
    Friend WithEvents PictureEscudo As System.Windows.Forms.PictureBox
    Friend WithEvents TimerMapa As System.Windows.Forms.Timer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPortada))
        Me.PictureMapa = New System.Windows.Forms.PictureBox
        Me.PictureEscudo = New System.Windows.Forms.PictureBox
        Me.TimerMapa = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'PictureMapa
        '
        Me.PictureMapa.Image = CType(resources.GetObject("PictureMapa.Image"), System.Drawing.Image)
        Me.PictureMapa.Location = New System.Drawing.Point(72, 40)
        Me.PictureMapa.Name = "PictureMapa"
        Me.PictureMapa.Size = New System.Drawing.Size(488, 560)
        Me.PictureMapa.TabIndex = 1
        Me.PictureMapa.TabStop = False
        '
        'PictureEscudo
        '
        Me.PictureEscudo.AccessibleDescription = ""
        Me.PictureEscudo.Image = CType(resources.GetObject("PictureEscudo.Image"), System.Drawing.Image)
        Me.PictureEscudo.Location = New System.Drawing.Point(592, 24)
        Me.PictureEscudo.Name = "PictureEscudo"
        Me.PictureEscudo.Size = New System.Drawing.Size(128, 176)
        Me.PictureEscudo.TabIndex = 2
        Me.PictureEscudo.TabStop = False
        '
        'TimerMapa
        '
        Me.TimerMapa.Enabled = True
        Me.TimerMapa.Interval = 50
        '
        'frmPortada
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.AllowDrop = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(992, 622)
        Me.Controls.Add(Me.PictureEscudo)
        Me.Controls.Add(Me.PictureMapa)
        Me.Name = "frmPortada"
        Me.Text = "Portada"
        Me.ResumeLayout(False)

    End Sub

End Class
