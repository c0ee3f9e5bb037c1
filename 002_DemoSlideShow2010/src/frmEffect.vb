Public Class frmEffect
    Dim Tiempo As New System.Windows.Forms.Timer

    Private Sub frmEffect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer.Enabled = True

        Pic.SizeMode = PictureBoxSizeMode.AutoSize
        bmCopia = New Bitmap(Pic.Image.Width, Pic.Image.Height, Imaging.PixelFormat.Format32bppArgb)

        ' El Alto y Ancho originales de la imagen
        AnchoImagen = bmCopia.Width
        AltoImagen = bmCopia.Height

        ' Asignar rutina y establecer el formato
        AddHandler Tiempo.Tick, AddressOf TiempoEfectos
        Tiempo.Interval = 100


        ' Inicializar las variables de efecto y transformacion
        EstableceObjetos()

        ' Establecer el efecto a circulos
        Circulos()

    End Sub

    Private Sub TiempoEfectos(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs)
        Try

            Circulos()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        Me.Visible = False
        Timer.Enabled = False
    End Sub

    Private Sub Circulos()
        Static Aumento As Single

        ' ESTABLECER el radio del circulo 
        Dim Radio As Single = ((AltoImagen ^ 2) + (AnchoImagen ^ 2)) ^ 0.5

        'indica que traza un circulo a partir de un punto, un ancho y un alto
        Dim Pt1 As New PointF(AnchoImagen / 2 - Aumento / 2, AltoImagen / 2 - Aumento / 2)
        Dim Sz1 As New SizeF(Aumento, Aumento)
        Dim Rct1 As New RectangleF(Pt1, Sz1)

        ' Dibujar las elipse con los puntos dados
        Gr.FillEllipse(Brocha, Rct1)

        ' Mostar el Picbox
        Pic.Refresh()

        ' Incrementa el tamano del circulo a cada llamada de Circulos
        Aumento += Radio / VelocidadEfecto

        ' Establece un contador y al llegar a la velocidad se reinicia el efecto
        Contador += 1
        If Contador = VelocidadEfecto + 1 Then
            Aumento = 0
            DescargaObjetos()
        End If

    End Sub

    Private Sub DescargaObjetos()
        ' Liberar los objetos 
        Gr.Dispose()
        Brocha.Dispose()

        ' Parar la temporizacion
        Tiempo.Stop()

    End Sub

    Private Sub EstableceObjetos()

        ' Establecer el objeto del grafico al bitmap usando FromImage
        Gr = Graphics.FromImage(bmCopia)

        ' Asignar a la brocha la imagen del Pic
        Brocha = New TextureBrush(Pic.Image)

        ' Asignar la copia al Pic
        Pic.Image = bmCopia

        ' Borrar la superficie de la imagen pintando con el color del 
        ' Pic

        Gr.Clear(Pic.BackColor)

        ' Establecer el Zoom al tamaño de la imagen y reiniciar el contador
        VelocidadEfecto = 15
        Contador = 0

        ' Establecer el Rectangulo de la pintura al comienzo
        Aumento = 0

        ' Establece el ángulo de giro de la imagen a 0
        AnguloGiro = 0
        xAumentaPos = 0
        yAumentaPos = 0

        ' Para transformaciones zoom
        EsPrimera = True

        ' Temporizacion efecto
        Tiempo.Start()
    End Sub
End Class
