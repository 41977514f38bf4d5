Partial Public Class Form1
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

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nombre As System.Windows.Forms.TextBox
    Friend WithEvents DNI As System.Windows.Forms.TextBox
    Friend WithEvents Pasaporte As System.Windows.Forms.TextBox
    Friend WithEvents Nacionalidad As System.Windows.Forms.TextBox
    Friend WithEvents Documento As System.Windows.Forms.TextBox
    Friend WithEvents FechaExpedición As System.Windows.Forms.TextBox
    Friend WithEvents FechaNacimiento As System.Windows.Forms.TextBox
    Friend WithEvents FechaCaducidad As System.Windows.Forms.TextBox
    Friend WithEvents OCRB As System.Windows.Forms.TextBox
    Friend WithEvents apellido2 As System.Windows.Forms.TextBox
    Friend WithEvents apellido1 As System.Windows.Forms.TextBox
    Friend WithEvents viveEn As System.Windows.Forms.TextBox
    Friend WithEvents localidad As System.Windows.Forms.TextBox
    Friend WithEvents localidadDeNacimiento As System.Windows.Forms.TextBox
    Friend WithEvents provincia As System.Windows.Forms.TextBox
    Friend WithEvents provinciaDeNacimiento As System.Windows.Forms.TextBox
    Friend WithEvents hijoDe As System.Windows.Forms.TextBox
    Friend WithEvents AxDLTid1 As AxDltIdAx4Lib.AxDltIdAx
    Friend WithEvents Pais As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button2 = New System.Windows.Forms.Button()
        Me.nombre = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.apellido1 = New System.Windows.Forms.TextBox()
        Me.DNI = New System.Windows.Forms.TextBox()
        Me.Pasaporte = New System.Windows.Forms.TextBox()
        Me.Pais = New System.Windows.Forms.TextBox()
        Me.Nacionalidad = New System.Windows.Forms.TextBox()
        Me.Documento = New System.Windows.Forms.TextBox()
        Me.FechaExpedición = New System.Windows.Forms.TextBox()
        Me.FechaNacimiento = New System.Windows.Forms.TextBox()
        Me.FechaCaducidad = New System.Windows.Forms.TextBox()
        Me.OCRB = New System.Windows.Forms.TextBox()
        Me.apellido2 = New System.Windows.Forms.TextBox()
        Me.viveEn = New System.Windows.Forms.TextBox()
        Me.hijoDe = New System.Windows.Forms.TextBox()
        Me.localidad = New System.Windows.Forms.TextBox()
        Me.localidadDeNacimiento = New System.Windows.Forms.TextBox()
        Me.provincia = New System.Windows.Forms.TextBox()
        Me.provinciaDeNacimiento = New System.Windows.Forms.TextBox()
        Me.AxDLTid1 = New AxDltIdAx4Lib.AxDltIdAx()
        CType(Me.AxDLTid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(8, 248)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(528, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Capturar documento"
        '
        'nombre
        '
        Me.nombre.Location = New System.Drawing.Point(24, 80)
        Me.nombre.Name = "nombre"
        Me.nombre.Size = New System.Drawing.Size(144, 20)
        Me.nombre.TabIndex = 3
        Me.nombre.Text = "nombre"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(96, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(432, 40)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Ejemplo con ActiveX"
        '
        'apellido1
        '
        Me.apellido1.Location = New System.Drawing.Point(184, 80)
        Me.apellido1.Name = "apellido1"
        Me.apellido1.Size = New System.Drawing.Size(176, 20)
        Me.apellido1.TabIndex = 5
        Me.apellido1.Text = "apellido 1"
        '
        'DNI
        '
        Me.DNI.Location = New System.Drawing.Point(24, 104)
        Me.DNI.Name = "DNI"
        Me.DNI.Size = New System.Drawing.Size(144, 20)
        Me.DNI.TabIndex = 6
        Me.DNI.Text = "DNI"
        '
        'Pasaporte
        '
        Me.Pasaporte.Location = New System.Drawing.Point(376, 104)
        Me.Pasaporte.Name = "Pasaporte"
        Me.Pasaporte.Size = New System.Drawing.Size(144, 20)
        Me.Pasaporte.TabIndex = 7
        Me.Pasaporte.Text = "Pasaporte"
        '
        'Pais
        '
        Me.Pais.Location = New System.Drawing.Point(248, 104)
        Me.Pais.Name = "Pais"
        Me.Pais.Size = New System.Drawing.Size(48, 20)
        Me.Pais.TabIndex = 8
        Me.Pais.Text = "País"
        '
        'Nacionalidad
        '
        Me.Nacionalidad.Location = New System.Drawing.Point(312, 104)
        Me.Nacionalidad.Name = "Nacionalidad"
        Me.Nacionalidad.Size = New System.Drawing.Size(48, 20)
        Me.Nacionalidad.TabIndex = 9
        Me.Nacionalidad.Text = "Nacionalidad"
        '
        'Documento
        '
        Me.Documento.Location = New System.Drawing.Point(184, 104)
        Me.Documento.Name = "Documento"
        Me.Documento.Size = New System.Drawing.Size(48, 20)
        Me.Documento.TabIndex = 10
        Me.Documento.Text = "Documento"
        '
        'FechaExpedición
        '
        Me.FechaExpedición.Location = New System.Drawing.Point(24, 128)
        Me.FechaExpedición.Name = "FechaExpedición"
        Me.FechaExpedición.Size = New System.Drawing.Size(144, 20)
        Me.FechaExpedición.TabIndex = 11
        Me.FechaExpedición.Text = "Fecha expedición"
        '
        'FechaNacimiento
        '
        Me.FechaNacimiento.Location = New System.Drawing.Point(184, 128)
        Me.FechaNacimiento.Name = "FechaNacimiento"
        Me.FechaNacimiento.Size = New System.Drawing.Size(176, 20)
        Me.FechaNacimiento.TabIndex = 12
        Me.FechaNacimiento.Text = "Fecha nacimiento"
        '
        'FechaCaducidad
        '
        Me.FechaCaducidad.Location = New System.Drawing.Point(376, 128)
        Me.FechaCaducidad.Name = "FechaCaducidad"
        Me.FechaCaducidad.Size = New System.Drawing.Size(144, 20)
        Me.FechaCaducidad.TabIndex = 13
        Me.FechaCaducidad.Text = "Fecha caducidad"
        '
        'OCRB
        '
        Me.OCRB.Location = New System.Drawing.Point(24, 152)
        Me.OCRB.Name = "OCRB"
        Me.OCRB.Size = New System.Drawing.Size(496, 20)
        Me.OCRB.TabIndex = 14
        Me.OCRB.Text = "OCRB"
        Me.OCRB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'apellido2
        '
        Me.apellido2.Location = New System.Drawing.Point(376, 80)
        Me.apellido2.Name = "apellido2"
        Me.apellido2.Size = New System.Drawing.Size(144, 20)
        Me.apellido2.TabIndex = 15
        Me.apellido2.Text = "apellido 2"
        '
        'viveEn
        '
        Me.viveEn.Location = New System.Drawing.Point(24, 176)
        Me.viveEn.Name = "viveEn"
        Me.viveEn.Size = New System.Drawing.Size(224, 20)
        Me.viveEn.TabIndex = 16
        Me.viveEn.Text = "vive en"
        '
        'hijoDe
        '
        Me.hijoDe.Location = New System.Drawing.Point(272, 224)
        Me.hijoDe.Name = "hijoDe"
        Me.hijoDe.Size = New System.Drawing.Size(248, 20)
        Me.hijoDe.TabIndex = 17
        Me.hijoDe.Text = "hijo de"
        '
        'localidad
        '
        Me.localidad.Location = New System.Drawing.Point(24, 200)
        Me.localidad.Name = "localidad"
        Me.localidad.Size = New System.Drawing.Size(224, 20)
        Me.localidad.TabIndex = 18
        Me.localidad.Text = "localidad"
        '
        'localidadDeNacimiento
        '
        Me.localidadDeNacimiento.Location = New System.Drawing.Point(272, 176)
        Me.localidadDeNacimiento.Name = "localidadDeNacimiento"
        Me.localidadDeNacimiento.Size = New System.Drawing.Size(248, 20)
        Me.localidadDeNacimiento.TabIndex = 19
        Me.localidadDeNacimiento.Text = "localidad de nacimiento"
        '
        'provincia
        '
        Me.provincia.Location = New System.Drawing.Point(24, 224)
        Me.provincia.Name = "provincia"
        Me.provincia.Size = New System.Drawing.Size(224, 20)
        Me.provincia.TabIndex = 20
        Me.provincia.Text = "provincia"
        '
        'provinciaDeNacimiento
        '
        Me.provinciaDeNacimiento.Location = New System.Drawing.Point(272, 200)
        Me.provinciaDeNacimiento.Name = "provinciaDeNacimiento"
        Me.provinciaDeNacimiento.Size = New System.Drawing.Size(248, 20)
        Me.provinciaDeNacimiento.TabIndex = 21
        Me.provinciaDeNacimiento.Text = "provincia de nacimiento"
        '
        'AxDLTid1
        '
        Me.AxDLTid1.Enabled = True
        Me.AxDLTid1.Location = New System.Drawing.Point(376, 4)
        Me.AxDLTid1.Name = "AxDLTid1"
        Me.AxDLTid1.OcxState = CType(resources.GetObject("AxDLTid1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxDLTid1.Size = New System.Drawing.Size(192, 192)
        Me.AxDLTid1.TabIndex = 22
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(544, 278)
        Me.Controls.Add(Me.AxDLTid1)
        Me.Controls.Add(Me.provinciaDeNacimiento)
        Me.Controls.Add(Me.provincia)
        Me.Controls.Add(Me.localidadDeNacimiento)
        Me.Controls.Add(Me.localidad)
        Me.Controls.Add(Me.hijoDe)
        Me.Controls.Add(Me.viveEn)
        Me.Controls.Add(Me.apellido2)
        Me.Controls.Add(Me.OCRB)
        Me.Controls.Add(Me.FechaCaducidad)
        Me.Controls.Add(Me.FechaNacimiento)
        Me.Controls.Add(Me.FechaExpedición)
        Me.Controls.Add(Me.Documento)
        Me.Controls.Add(Me.Nacionalidad)
        Me.Controls.Add(Me.Pais)
        Me.Controls.Add(Me.Pasaporte)
        Me.Controls.Add(Me.DNI)
        Me.Controls.Add(Me.apellido1)
        Me.Controls.Add(Me.nombre)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Name = "Form1"
        Me.Text = "Acme Sistemas"
        CType(Me.AxDLTid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
