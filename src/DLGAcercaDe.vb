' Shows the program's "about" dialog. On load it fills the labels with the product name, version
' and file time of the running assembly. It then builds one long localized terms text in the
' RichTextBox and styles its headings and paragraphs by finding each piece of that text again.
' Last, it pastes a small smiley picture through the clipboard. The order matters: styling needs
' the finished text, and the picture is pasted over whatever the last styling step left selected.
Option Explicit On
Option Strict On
Option Infer Off

Imports FFExplorer.My.Resources
Imports System.IO
Imports System.Reflection
Imports System.Globalization

''' <summary>
''' Ofrece un cuadro de diálogo "acerca del Programa"
''' </summary>
Friend NotInheritable Class DLGAcercaDe

    ''' <summary>
    ''' Starts as INDETERMINADO; being Friend, other code in the project can read or set it.
    ''' </summary>
    Friend EstadoFirma As Enumeraciones.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO

#Region "Eventos del cuadro de diálogo"
    ''' <summary>
    ''' Establece propiedades iniciales al cuadro de diálogo
    ''' </summary>
    Private Sub DLGAcercaDe_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        'Se establece la imagen del formulario
        Me.Icon = My.Resources.FFExplorer
        'Se oculta el tercer botón
        With Me.TLPBotones
            ' Takes the control in column 0, row 0 of the button table, removes it, and collapses
            ' that column to zero width so the remaining buttons keep their places.
            Dim ControlPosicion As Control = .GetControlFromPosition(0, 0)
            .Controls.Remove(ControlPosicion)
            .ColumnStyles(0).Width = 0
        End With
        'Se muestra la información del programa
        Me.Text = Recursos.GetString("DLGAcercaDe_AcercaDe", CIRecursos) & " " & My.Application.Info.ProductName
        ' Every text piece comes from Recursos for the CIRecursos culture, so labels follow that
        ' culture and not the thread's UI culture.
        Me.LBLProducto.Text = Recursos.GetString("DLGAcercaDe_Producto", CIRecursos) & ": " & My.Application.Info.ProductName
        Me.LBLVersion.Text = Recursos.GetString("DLGAcercaDe_Version", CIRecursos) & ": " & String.Format(CultureInfo.InvariantCulture, "{0}.{1}.{2}", (My.Application.Info.Version.Major), (My.Application.Info.Version.Minor), (My.Application.Info.Version.Build)) & " (" & File.GetLastWriteTime(Assembly.GetExecutingAssembly.Location).ToString(FormatoMostrarHora, CultureInfo.InvariantCulture) & ")"
        ' Joins a fixed author text with the company name from the assembly info.
        Me.LBLAutor.Text = Recursos.GetString("DLGAcercaDe_Autor", CIRecursos) & ": DorveVel (" & My.Application.Info.CompanyName & ")"

        'Se establecen los términos legales
        'Términos y condiciones
        Dim Encabezado As String = ""
        ' These two stay empty, so they add nothing at the head of the assembled text.
        Dim SubEncabezado As String = ""
        Dim TerminosCondiciones As String = Recursos.GetString("DLGAcercaDe_TerminosYCondiciones", CIRecursos)
        'Descripción
        Dim Descripcion As String = Recursos.GetString("DLGAcercaDe_Descripcion", CIRecursos)
        ' Every "###" in the long description becomes the number of items in FRMArchivo's
        ' CBFractales list. With 12 items, "### fractals" becomes "12 fractals". Start 1 and count
        ' -1 mean all matches, compared case-sensitively.
        Dim DescripcionLarga As String = Replace(Recursos.GetString("DLGAcercaDe_DescripcionLarga", CIRecursos), "###", FRMArchivo.CBFractales.Items.Count.ToString, 1, -1, CompareMethod.Binary)
        'Garantia de programación
        Dim GarantiaProgramacion01 As String = "Software"
        Dim GarantiaProgramacion02 As String = Recursos.GetString("DLGAcercaDe_TextoSoftwareProtegido01", CIRecursos)
        Dim GarantiaProgramacion03 As String = Recursos.GetString("DLGAcercaDe_TextoSoftwareProtegido02", CIRecursos)
        Dim GarantiaProgramacion04 As String = " Copyright © " & CType(File.GetLastWriteTime(Assembly.GetExecutingAssembly.Location).Year, String) & " DorveVel, " & My.Application.Info.CompanyName & "."
        'Distribución
        Dim Distribucion01 As String = Recursos.GetString("DLGAcercaDe_Distribucion", CIRecursos)
        Dim Distribucion02 As String = Recursos.GetString("DLGAcercaDe_TextoDistribucion01", CIRecursos)
        Dim Distribucion03 As String = Recursos.GetString("DLGAcercaDe_TextoDistribucion02", CIRecursos)
        Dim Distribucion04 As String = Recursos.GetString("DLGAcercaDe_TextoDistribucion03", CIRecursos)
        'Responsabilidades
        Dim ProteccionDatos01 As String = Recursos.GetString("DLGAcercaDe_Responsabilidades", CIRecursos)
        Dim ProteccionDatos02 As String = Recursos.GetString("DLGAcercaDe_TextoResponsabilidades01", CIRecursos)
        'Derechos del autor
        Dim DerechosAutor01 As String = Recursos.GetString("DLGAcercaDe_DerechosDeAutor", CIRecursos)
        Dim DerechosAutor02 As String = Recursos.GetString("DLGAcercaDe_TextoDerechosDeAutor", CIRecursos)
        'Proteccion de datos
        Dim Informacion01 As String = Recursos.GetString("DLGAcercaDe_ProteccionDeDatos", CIRecursos)
        Dim Informacion02 As String = Recursos.GetString("DLGAcercaDe_TextoProteccionDeDatos", CIRecursos)
        'Garantia
        Dim Garantia01 As String = ""
        Dim Garantia02 As String = ""
        ' Left empty like the header strings, so the warranty block effectively starts at
        ' Garantia04.
        Dim Garantia03 As String = ""
        Dim Garantia04 As String = Recursos.GetString("DLGAcercaDe_Garantia", CIRecursos)
        Dim Garantia05 As String = Recursos.GetString("DLGAcercaDe_TextoGarantia01", CIRecursos)
        Dim Garantia06 As String = Recursos.GetString("DLGAcercaDe_TextoGarantia02", CIRecursos)
        Dim Garantia07 As String = Recursos.GetString("DLGAcercaDe_TextoGracias", CIRecursos)
        Dim Garantia08 As String = " :)"

        ' Each piece is separated by blank lines, except 03 with 04 and 07 with 08, which are
        ' joined directly and so form single paragraphs. The styling below finds every piece by
        ' its exact text, so this assembly must happen first.
        Me.RTBTerminos.Text = Encabezado & SubEncabezado & TerminosCondiciones & vbCrLf & vbCrLf &
            Descripcion & vbCrLf & vbCrLf & DescripcionLarga & vbCrLf & vbCrLf &
            GarantiaProgramacion01 & vbCrLf & vbCrLf & GarantiaProgramacion02 & vbCrLf & vbCrLf & GarantiaProgramacion03 & GarantiaProgramacion04 & vbCrLf & vbCrLf &
            Distribucion01 & vbCrLf & vbCrLf & Distribucion02 & vbCrLf & vbCrLf & Distribucion03 & vbCrLf & vbCrLf & Distribucion04 & vbCrLf & vbCrLf &
            ProteccionDatos01 & vbCrLf & vbCrLf & ProteccionDatos02 & vbCrLf & vbCrLf &
            DerechosAutor01 & vbCrLf & vbCrLf & DerechosAutor02 & vbCrLf & vbCrLf &
            Informacion01 & vbCrLf & vbCrLf & Informacion02 & vbCrLf & vbCrLf &
            Garantia01 & Garantia02 & Garantia03 & Garantia04 & vbCrLf & vbCrLf & Garantia05 & vbCrLf & vbCrLf & Garantia06 & vbCrLf & vbCrLf & Garantia07 & Garantia08 & vbCrLf & vbCrLf

        'Se establecen los estilos del RTB
        Dim FuenteTipoRTB As FontFamily = Me.RTBTerminos.SelectionFont.FontFamily
        ' The caret's font family and size are kept, so each styled span changes only its style
        ' and not its typeface or size.
        Dim FuenteTamanoRTB As Single = Me.RTBTerminos.SelectionFont.Size
        'Estilo - Términos y condiciones - SUBRAYADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(TerminosCondiciones), TerminosCondiciones.Length)
        Me.RTBTerminos.SelectionFont = New Font(FuenteTipoRTB, FuenteTamanoRTB, FontStyle.Underline)
        'Estilo - Descripcion - NEGRITA
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Descripcion), Descripcion.Length)
        Me.RTBTerminos.SelectionFont = New Font(FuenteTipoRTB, FuenteTamanoRTB, FontStyle.Bold)
        'Estilo - Garantia de programación - NEGRITA
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(GarantiaProgramacion01), GarantiaProgramacion01.Length)
        Me.RTBTerminos.SelectionFont = New Font(FuenteTipoRTB, FuenteTamanoRTB, FontStyle.Bold)
        ''Estilo - Garantia de programación02 - COMO LISTADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(GarantiaProgramacion02), GarantiaProgramacion02.Length)
        Me.RTBTerminos.SelectionBullet = True
        Me.RTBTerminos.SelectionIndent = 10
        Me.RTBTerminos.SelectionHangingIndent = 20
        Me.RTBTerminos.SelectionRightIndent = 10
        ''Estilo - Garantia de programación03 - COMO LISTADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(GarantiaProgramacion03 & GarantiaProgramacion04), (GarantiaProgramacion03 & GarantiaProgramacion04).Length)
        Me.RTBTerminos.SelectionBullet = True
        Me.RTBTerminos.SelectionIndent = 10
        Me.RTBTerminos.SelectionHangingIndent = 20
        Me.RTBTerminos.SelectionRightIndent = 10
        ''Estilo - Distribucion01 - NEGRITA
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Distribucion01), Distribucion01.Length)
        Me.RTBTerminos.SelectionFont = New Font(FuenteTipoRTB, FuenteTamanoRTB, FontStyle.Bold)
        ''Estilo - Distribucion02 - COMO LISTADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Distribucion02), Distribucion02.Length)
        Me.RTBTerminos.SelectionBullet = True
        Me.RTBTerminos.SelectionIndent = 10
        Me.RTBTerminos.SelectionHangingIndent = 20
        Me.RTBTerminos.SelectionRightIndent = 10
        ''Estilo - Distribucion03 - COMO LISTADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Distribucion03), Distribucion03.Length)
        Me.RTBTerminos.SelectionBullet = True
        Me.RTBTerminos.SelectionIndent = 10
        Me.RTBTerminos.SelectionHangingIndent = 20
        Me.RTBTerminos.SelectionRightIndent = 10
        ''Estilo - Distribucion04 - COMO LISTADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Distribucion04), Distribucion04.Length)
        Me.RTBTerminos.SelectionBullet = True
        Me.RTBTerminos.SelectionIndent = 10
        Me.RTBTerminos.SelectionHangingIndent = 20
        Me.RTBTerminos.SelectionRightIndent = 10
        ''Estilo - ProteccionDatos01 - NEGRITA
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(ProteccionDatos01), ProteccionDatos01.Length)
        Me.RTBTerminos.SelectionFont = New Font(FuenteTipoRTB, FuenteTamanoRTB, FontStyle.Bold)
        ''Estilo - ProteccionDatos02 - COMO LISTADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(ProteccionDatos02), ProteccionDatos02.Length)
        Me.RTBTerminos.SelectionBullet = True
        Me.RTBTerminos.SelectionIndent = 10
        Me.RTBTerminos.SelectionHangingIndent = 20
        Me.RTBTerminos.SelectionRightIndent = 10
        ''Estilo - DerechosAutor01 - NEGRITA
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(DerechosAutor01, RichTextBoxFinds.Reverse), DerechosAutor01.Length)
        Me.RTBTerminos.SelectionFont = New Font(FuenteTipoRTB, FuenteTamanoRTB, FontStyle.Bold)
        ''Estilo - DerechosAutor02 - COMO LISTADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(DerechosAutor02), DerechosAutor02.Length)
        Me.RTBTerminos.SelectionBullet = True
        Me.RTBTerminos.SelectionIndent = 10
        Me.RTBTerminos.SelectionHangingIndent = 20
        Me.RTBTerminos.SelectionRightIndent = 10
        ''Estilo - Informacion01 - NEGRITA
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Informacion01), Informacion01.Length)
        Me.RTBTerminos.SelectionFont = New Font(FuenteTipoRTB, FuenteTamanoRTB, FontStyle.Bold)
        ''Estilo - Informacion02 - COMO LISTADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Informacion02), Informacion02.Length)
        Me.RTBTerminos.SelectionBullet = True
        Me.RTBTerminos.SelectionIndent = 10
        Me.RTBTerminos.SelectionHangingIndent = 20
        Me.RTBTerminos.SelectionRightIndent = 10
        ''Estilo - Garantia04 - NEGRITA
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Garantia04), Garantia04.Length)
        Me.RTBTerminos.SelectionFont = New Font(FuenteTipoRTB, FuenteTamanoRTB, FontStyle.Bold)
        ''Estilo - Garantia05 - COMO LISTADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Garantia05), Garantia05.Length)
        Me.RTBTerminos.SelectionBullet = True
        Me.RTBTerminos.SelectionIndent = 10
        Me.RTBTerminos.SelectionHangingIndent = 20
        Me.RTBTerminos.SelectionRightIndent = 10
        ''Estilo - Garantia06 - COMO LISTADO
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Garantia06), Garantia06.Length)
        Me.RTBTerminos.SelectionBullet = True
        Me.RTBTerminos.SelectionIndent = 10
        Me.RTBTerminos.SelectionHangingIndent = 20
        Me.RTBTerminos.SelectionRightIndent = 10
        ''Estilo - Garantia07 - NEGRITA
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Garantia07), Garantia07.Length)
        Me.RTBTerminos.SelectionFont = New Font(FuenteTipoRTB, FuenteTamanoRTB, FontStyle.Bold)
        ''Estilo - Garantia08 - NEGRITA
        Me.RTBTerminos.Select(Me.RTBTerminos.Find(Garantia08.Trim), Garantia08.Trim.Length)
        Me.RTBTerminos.SelectionFont = New Font(FuenteTipoRTB, FuenteTamanoRTB, FontStyle.Bold)

        'Se establece la imagen
        Dim DatosTemporales As IDataObject = Nothing
        Dim ImagenRegionRTB As Bitmap = Nothing
        Try
            ' The target is a 16×16, 32-bit ARGB bitmap; the resource picture is scaled to that
            ' size and drawn into it, and the Using block disposes the source, scaled copy and
            ' Graphics.
            ImagenRegionRTB = New Bitmap(16, 16, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Using Sonrisa As Bitmap = My.Resources.Smile, SonrisaAjustada As Image = Imagenes.AjustarTamaño(Sonrisa, 16, 16), Grafico As Graphics = Graphics.FromImage(ImagenRegionRTB)
                With Grafico
                    ' Filling with the box's background colour first means transparent pixels of
                    ' the icon come out that colour in the pasted bitmap.
                    .Clear(Me.RTBTerminos.BackColor)
                    .DrawImage(SonrisaAjustada, New Rectangle(New Point(0, 0), ImagenRegionRTB.Size))
                End With
            End Using
            ' The current clipboard contents are saved so they can be put back, since the
            ' clipboard is borrowed to carry the picture into the box.
            DatosTemporales = Clipboard.GetDataObject
            Clipboard.SetImage(ImagenRegionRTB)
            ' Paste does nothing while the box is read-only, so it is opened just for the paste;
            ' the Finally block closes it again even if the paste fails.
            Me.RTBTerminos.ReadOnly = False
            Me.RTBTerminos.Paste()
        Catch ex As Exception
            ' Any failure is swallowed; the dialog then shows the text without the picture.
            Err.Clear()
        Finally
            Me.RTBTerminos.ReadOnly = True
            ' Restoring runs only if the clipboard was actually read. If the Try failed before
            ' that point, the clipboard was never touched and nothing is restored.
            If DatosTemporales IsNot Nothing Then
                Try
                    Clipboard.SetDataObject(DatosTemporales)
                    ' Only once the clipboard no longer holds the image may it be released. An
                    ' empty clipboard (GetDataObject gives Nothing) keeps the image, and Mono
                    ' reads it again at the next paste anywhere in the program.
                    If ImagenRegionRTB IsNot Nothing Then ImagenRegionRTB.Dispose()
                Catch ex As Exception
                    ' A failure to restore the clipboard is ignored as well.
                    Err.Clear()
                End Try
            End If
        End Try
        ' Clears the last selection and puts the caret at the top, so the dialog opens at the
        ' start of the text with nothing highlighted.
        Me.RTBTerminos.Select(0, 0)
    End Sub
    ''' <summary>
    ''' Cierra el cuadro de diálogo al ser presionado el botón Aceptar
    ''' </summary>
    Private Sub BTNAceptar_Click(sender As Object, e As EventArgs) Handles BTNAceptar.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Cierra el cuadro de diálogo al presionar ESC
    ''' </summary>
    Private Sub DLGAcercaDe_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Any other key is left to normal handling.
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    ''' <summary>
    ''' Al presionar sobre el enlace, se abre el documento web inicial
    ''' </summary>
    ''' <param name="sender">Objeto origen del evento</param>
    ''' <param name="e">Argumentos de la señal indicando el enlace origen del evento</param>
    Private Sub LLDireccionWeb_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LLDireccionWeb.LinkClicked
        Try
            ' Opens the web document identified by DocumentoWeb.INICIAL through the shared
            ' Internet helper.
            Call Internet.AbrirDocumentoWeb(Enumeraciones.DocumentoWeb.INICIAL)
        Catch When Err.Number <> 0
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
        End Try
    End Sub
#End Region

End Class
