<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MySql
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MySql))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(169, 114)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Subir Productos en ActProductos"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(451, 145)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(178, 105)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Mandar Mail"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(451, 33)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(178, 113)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Actualizar"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(12, 372)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(169, 105)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "Borrar Toda la Tabla"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(187, 372)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(169, 105)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "Actualizar desde zProfesional"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(451, 249)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(178, 105)
        Me.Button6.TabIndex = 5
        Me.Button6.Text = "Actualizar stock ZSTOCK"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(657, 42)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(165, 104)
        Me.Button7.TabIndex = 6
        Me.Button7.Text = "Llevar datos de ventas a CompAfip"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(657, 145)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(165, 104)
        Me.Button8.TabIndex = 7
        Me.Button8.Text = "Poner precio Publico en 0 de Productos de ZStock"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(657, 359)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(165, 104)
        Me.Button9.TabIndex = 8
        Me.Button9.Text = "Eliminar Productos de ZStock si nunca se vendieron"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(12, 132)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(169, 114)
        Me.Button10.TabIndex = 9
        Me.Button10.Text = "Subir Productos en ActProductos Mixto"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(657, 249)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(169, 104)
        Me.Button11.TabIndex = 10
        Me.Button11.Text = "Cambiar Código del Producto LIMP-0022B a Limp-0027"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(12, 252)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(169, 114)
        Me.Button12.TabIndex = 11
        Me.Button12.Text = "Subir Productos en ActProductos Multimarca"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(187, 13)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(178, 113)
        Me.Button13.TabIndex = 12
        Me.Button13.Text = "ZProfesional modifica ACtProductos"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(187, 133)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(178, 113)
        Me.Button14.TabIndex = 13
        Me.Button14.Text = "ZProfesional ingresar a ACtProductos"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(187, 253)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(178, 113)
        Me.Button15.TabIndex = 14
        Me.Button15.Text = "ZProfesional modifica ACtProductos"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'MySql
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(883, 440)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MySql"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MySql Datos"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents Button15 As Button
End Class
