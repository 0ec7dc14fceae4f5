' Shared helpers for the add-on: per-user registry settings, locale-driven text, fonts and layout
' direction, DPI scaling, loading and saving of raster and SVG images, DES encryption with a fixed
' key and IV, form theming, and a custom ToolStrip renderer. Module-level state ties them
' together: ExportLocale chooses locale codes, lookup columns, fonts and right-to-left layout,
' while ScreenDpi and _fontScale drive every size calculation. Localized strings come from an
' XML-serialized DataSet that is loaded on first use, kept in languageData and dropped when a
' lookup fails. ScreenDpi and ExportLocale should be set before images are loaded, forms are
' themed or renderers are built, because these read the values at call time.
Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.Win32
Imports System.Text
Imports System.Drawing.Drawing2D
Imports nQuant
Imports System.Xml.Serialization
Imports Svg

'''<summary>
''' Este módulo tiene una serie de funciones útiles para todo el Add-on
'''</summary>
Friend Module ExportHelpers
    'Datos en el registro
    '--------------------------------------------------------------------------------------------------------------------------------
    Private _isOfflineMode As Boolean = False
    ''' <summary>
    ''' The key path includes the application's company name, title and major version, so a new
    ''' major version reads and writes a separate set of values and starts from the defaults.
    ''' </summary>
    Private registryPath As String = StringTable.wy(9714) & My.Application.Info.CompanyName & StringTable.wy(9720) & My.Application.Info.Title & StringTable.wy(9606) & CStr(My.Application.Info.Version.Major)
    Friend Const ProductName As String = "brileNor"
    Friend Const DefaultDpi As Integer = 96
    ''' <summary>
    ''' IsSvgData compares this with the first five bytes of a file decoded as UTF-8, so only a
    ''' header of exactly that decoded text is detected as SVG.
    ''' </summary>
    Private svgHeader As String = StringTable.wy(9604)
    ''' <summary>
    ''' Eight bytes, one DES block, shared as the CBC initialization vector by DecryptString,
    ''' DecryptBytes and EncryptString; data encrypted with one IV cannot be read back with another.
    ''' </summary>
    Private desIV As Byte() = New Byte() {18, 52, 86, 120, 144, 171, 205, 239}
    ''' <summary>
    ''' Only the first eight characters are used, UTF-8 encoded into the DES key; a shorter string
    ''' makes Substring throw, which the DES functions catch and report as an empty or Nothing
    ''' result.
    ''' </summary>
    Private desKey As String = StringTable.wy(9614)
    Private cacheTable As Hashtable = New Hashtable()

    Friend Property IsOfflineMode() As Boolean
        Get
            Return _isOfflineMode
        End Get
        Set(ByVal value As Boolean)
            _isOfflineMode = value
        End Set
    End Property

    ''' <summary>obtener un valor del registro de Windows</summary>
    Friend Function ReadRegistryValue(ByVal valueName As String, Optional ByVal defaultValue As Object = Nothing) As Object
        ' Starting from the default means a missing key, a missing value or any exception all give
        ' the caller defaultValue.
        Dim result As Object = defaultValue  'valor a devolver, predeterminar con valor default

        Dim key As RegistryKey = Nothing

        ' Failures such as access denied are swallowed on purpose so that reading a setting never
        ' stops the add-on.
        Try
            ' OpenSubKey opens read-only and returns Nothing when the key does not exist yet, for
            ' example before the first WriteRegistryValue.
            key = Registry.CurrentUser.OpenSubKey(registryPath)
            ' DoNotExpandEnvironmentNames returns expandable strings with their %NAME% references
            ' untouched; GetValue itself falls back to defaultValue when the value name is absent.
            If key IsNot Nothing Then result = key.GetValue(valueName, defaultValue, RegistryValueOptions.DoNotExpandEnvironmentNames)
        Catch ex As Exception
        Finally
            ' Closing in Finally releases the registry handle whether or not GetValue threw.
            If key IsNot Nothing Then key.Close() : key = Nothing
        End Try

        Return result
    End Function

    '''<summary>Devolver un valor de la clave de Windows del Add-on, del usuario o del equipo</summary> 
    Friend Function ReadMachineOrUserRegistryValue(ByVal valueName As String, Optional ByVal defaultValue As Object = Nothing, Optional ByVal localMachine As Boolean = False) As Object
        ' Same lookup as ReadRegistryValue, but localMachine True reads the same path under
        ' HKEY_LOCAL_MACHINE; with False it behaves exactly like ReadRegistryValue.
        Dim key As RegistryKey = Nothing
        Dim result As Object = defaultValue

        Try
            If localMachine = False Then
                key = Registry.CurrentUser.OpenSubKey(registryPath)
            Else
                key = Registry.LocalMachine.OpenSubKey(registryPath)
            End If
            If key IsNot Nothing Then result = key.GetValue(valueName, defaultValue, RegistryValueOptions.DoNotExpandEnvironmentNames)
        Catch ex As Exception
        Finally
            If key IsNot Nothing Then key.Close() : key = Nothing
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Writes only under HKEY_CURRENT_USER, creating the key path when missing; every exception is
    ''' swallowed, so callers get no signal that a value was not stored.
    ''' </summary>
    Friend Sub WriteRegistryValue(ByVal valueName As String, ByVal value As Object)
        Dim key As RegistryKey = Nothing
        Try
            key = Registry.CurrentUser.CreateSubKey(registryPath)
            ' When the runtime type name matches the table entry the value is stored explicitly as
            ' a DWORD; otherwise SetValue infers the kind from the object. A Nothing value makes
            ' GetType throw, so the key may be created but no value written.
            If value.GetType.ToString = StringTable.wy(9643) Then
                key.SetValue(valueName, value, RegistryValueKind.DWord)
            Else
                key.SetValue(valueName, value)
            End If
        Catch ex As Exception
        Finally
            If key IsNot Nothing Then key.Close() : key = Nothing
        End Try
    End Sub
    ''' <summary>Langcode de la instalación del host</summary>
    Private _exportLocale As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum
    ''' <summary>Langcode de la localización del host</summary>
    Friend Property ExportLocale() As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum
        Get
            Return _exportLocale
        End Get
        Set(ByVal value As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum)
            _exportLocale = value
        End Set
    End Property

    ''' <summary>
    ''' Appends the suffix only to a non-empty path, then joins prefix, decrypted host, locale code,
    ''' a separator and the path; an empty path therefore ends the URL right after that separator. A
    ''' Nothing path throws on Length.
    ''' </summary>
    Friend Function BuildLocalizedUrl(ByVal path As String) As String
        If path.Length <> 0 Then
            path &= StringTable.wy(9658)
        End If
        ' ServiceHost is decrypted on every call, and an unknown locale contributes an empty code,
        ' leaving the separators next to each other.
        Return StringTable.wy(9656) & ServiceHost & GetLocaleCode(ExportLocale) & StringTable.wy(9536) & path
    End Function

    'Codificación
    '--------------------------------------------------------------------------------------------------------------------------------   
    Friend ReadOnly Property ServiceHost() As String
        Get
            ' The 24 bytes are three DES blocks decrypted with desKey and desIV on each read; if
            ' decryption fails DecryptString returns an empty string and the URL is built without
            ' a host.
            Return DecryptString(New Byte() {248, 218, 116, 192, 50, 231, 71, 46, 111, 172, 119, 13, 204, 62, 179, 66, 73, 62, 217, 14, 112, 88, 116, 56})
        End Get
    End Property

    '''<summary>Devolver el código de idioma abreviado de un msplugin</summary>
    Friend Function GetLocaleCode(ByVal locale As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) As String

        ' Locale values 1 to 24 each map to one code from the string table; any other value,
        ' including the default 0 of an unset ExportLocale, yields an empty string.
        Select Case locale

            Case (1)
                Return StringTable.wy(9560)
            Case (2)
                Return StringTable.wy(9572)
            Case (3)
                Return StringTable.wy(9568)
            Case (4)
                Return StringTable.wy(9580)
            Case (5)
                Return StringTable.wy(9576)
            Case (6)
                Return StringTable.wy(9588)
            Case (7)
                Return StringTable.wy(9584)
            Case (8)
                Return StringTable.wy(9595)
            Case (9)
                Return StringTable.wy(9479)
            Case (10)
                Return StringTable.wy(9475)
            Case (11)
                Return StringTable.wy(9487)
            Case (12)
                Return StringTable.wy(9483)
            Case (13)
                Return StringTable.wy(9495)
            Case (14)
                Return StringTable.wy(9491)
            Case (15)
                Return StringTable.wy(9503)
            Case (16)
                Return StringTable.wy(9499)
            Case (17)
                Return StringTable.wy(9511)
            Case (18)
                Return StringTable.wy(9507)
            Case (19)
                Return StringTable.wy(9512)
            Case (20)
                Return StringTable.wy(9524)
            Case (21)
                Return StringTable.wy(9520)
            Case (22)
                Return StringTable.wy(9532)
            Case (23)
                Return StringTable.wy(9528)
            Case (24)
                Return StringTable.wy(9412)

            Case Else
                Return ""

        End Select
    End Function

    ''' <summary>
    ''' Picks the DataSet column that GetLocalizedString reads for the current ExportLocale; unlike
    ''' GetLocaleCode, unknown locales get a fallback column name rather than an empty string, so
    ''' lookups always have a column to query.
    ''' </summary>
    Public Function GetLocaleColumn() As String
        Select Case ExportLocale

            Case (1)
                Return StringTable.wy(9408)
            Case (2)
                Return StringTable.wy(9417)
            Case (3)
                Return StringTable.wy(9438)
            Case (4)
                Return StringTable.wy(9447)
            Case (5)
                Return StringTable.wy(9441)
            Case (6)
                Return StringTable.wy(9449)
            Case (7)
                Return StringTable.wy(9471)
            Case (8)
                Return StringTable.wy(9346)
            Case (9)
                Return StringTable.wy(9353)
            Case (10)
                Return StringTable.wy(9363)
            Case (11)
                Return StringTable.wy(9376)
            Case (12)
                Return StringTable.wy(9387)
            Case (13)
                Return StringTable.wy(9394)
            Case (14)
                Return StringTable.wy(9402)
            Case (15)
                Return StringTable.wy(9283)
            Case (16)
                Return StringTable.wy(9298)
            Case (17)
                Return StringTable.wy(9308)
            Case (18)
                Return StringTable.wy(9323)
            Case (19)
                Return StringTable.wy(9329)
            Case (20)
                Return StringTable.wy(9223)
            Case (21)
                Return StringTable.wy(9229)
            Case (22)
                Return StringTable.wy(9235)
            Case (23)
                Return StringTable.wy(9250)
            Case (24)
                Return StringTable.wy(9257)

            Case Else
                Return StringTable.wy(9278)
        End Select
    End Function
    ''' <summary>
    ''' Multiplier for every font size produced by CreateFont; 1 keeps the requested point size.
    ''' </summary>
    Private _fontScale As Single = 1.0F

    'Interfaz / Interface
    '---------------------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property FontScale As Single
        Set(value As Single)
            ' Zero and negative values are ignored and the previous scale stays, so the setter can
            ' never store 0.
            If value > 0 Then
                _fontScale = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns a new Font the caller owns. The size is multiplied by _fontScale first, for example
    ''' 9 at a scale of 1.25 gives 11.25, then a family is chosen by locale with fallbacks down to
    ''' the system message-box font.
    ''' </summary>
    Friend Function CreateFont(ByVal emSize As Single, Optional ByVal style As FontStyle = FontStyle.Regular) As System.Drawing.Font
        emSize = emSize * If(_fontScale = 0, 1.0F, _fontScale)
        'Devuelve una fuente disponible en el ordenador del usuario, alternativa a otra que no esté instalada también. 
        'Hay varias fuentes alternativas predeterminadas para el caso de que la principal no esté instalada
        Dim stdFont = System.Drawing.SystemFonts.MessageBoxFont.Name 'Fuente predeterminada del sistema
        Dim fntPrin As String 'Fuente interfaz principal
        Dim newFont As Font

        Select Case ExportLocale

            ' These five locales try only one preferred family and then go straight to the system
            ' font.
            Case (18), (19), (20), (22), (23)
                fntPrin = StringTable.wy(9158)
                newFont = New Font(fntPrin, emSize, style)
                ' The GDI+ Font constructor substitutes another family instead of throwing when
                ' the requested one is not installed, so comparing Name with the requested family
                ' is how absence is detected.
                If newFont.Name <> fntPrin Then newFont.Dispose() : newFont = New Font(stdFont, emSize, style)
                Return newFont

            ' All other locales try their primary family first, then the family used by the
            ' locales above, and only fall through to the check below for the second attempt.
            Case Else
                fntPrin = StringTable.wy(9175)
                newFont = New Font(fntPrin, emSize, style)
                If newFont.Name = fntPrin Then Return newFont
                newFont.Dispose()
                fntPrin = StringTable.wy(9158)
                newFont = New Font(fntPrin, emSize, style)

        End Select

        ' Only the Case Else path reaches this check, because the first case has already returned.
        If newFont.Name = fntPrin Then
            'la fuente "de reserva" está disponible en el equipo del usuario
            Return newFont
        Else
            'la fuente de "reserva" no está instalada en el equipo del usuario, usar fuente predeterminada del sistema
            newFont.Dispose()
            Return New Font(stdFont, emSize, style)
        End If
    End Function
    ''' <summary>
    ''' True only for locales 22 and 23; the ToolStrip renderer uses it to mirror its layout and
    ''' text direction.
    ''' </summary>
    Friend ReadOnly Property IsRightToLeft() As Boolean
        Get
            Select Case ExportLocale
                Case 22, 23
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Placeholders are a table prefix followed by a one-based index, so values(0) replaces prefix
    ''' &amp; "1". The untranslated text is substituted first and kept as the result whenever no
    ''' translation is found or the lookup fails.
    ''' </summary>
    Friend Function GetLocalizedString(ByVal text As String, ByVal ParamArray values() As String) As String
        'Reemplazar los placeholders por textos en la cadena de texto que se pase y devolverla
        Dim result As String = text
        For i = 0 To values.Length - 1
            'reemplazar dentro de la cadena el placeholder
            Dim value As String = values(i)
            Dim parm As String = StringTable.wy(9180) & CStr(i + 1)
            result = result.Replace(parm, value)
        Next
        Try

            ' The DataSet is loaded once and cached in languageData; the value returned by
            ' LoadDataSetFromXml replaces the empty DataSet created on the same line.
            If languageData Is Nothing Then languageData = New DataSet() : languageData = LoadDataSetFromXml(languageData, My.Resources.TextResource)

            Dim lang As String = GetLocaleColumn()
            ' text is the lookup key. EscapeQuotes replaces the same table string that closes the
            ' filter expression, so text containing it cannot end the expression early.
            Dim rows() As DataRow = languageData.Tables(0).Select(StringTable.wy(9178) & EscapeQuotes(text) & StringTable.wy(9199))

            ' Only the first matching row is used; a Nothing or empty cell keeps the untranslated
            ' result. AndAlso ensures IsNull is checked before the cell is compared with an empty
            ' string.
            If rows.Length > 0 AndAlso Not rows(0).IsNull(lang) AndAlso rows(0).Item(lang) <> String.Empty Then
                'entry found - enhance value with parameters
                result = CStr(rows(0).Item(lang))

                ' The translated text carries its own placeholders, so the values are substituted
                ' again into it.
                For i = 0 To values.Length - 1
                    Dim value As String = values(i)
                    Dim parm As String = StringTable.wy(9180) & CStr(i + 1)
                    result = result.Replace(parm, value)
                Next
            End If
        Catch
            ' Any failure, such as malformed XML or an unknown column, discards the cached DataSet
            ' so the next call reloads it; the substituted original text is still returned.
            ReleaseResourceData()
        End Try

        Return result
    End Function

    ''' <summary>
    ''' The incoming data argument is not read: a fresh DataSet is created and then replaced by the
    ''' deserialized one. Malformed XML throws out of this function to the caller.
    ''' </summary>
    Friend Function LoadDataSetFromXml(ByVal data As System.Data.DataSet, ByVal xml As String) As DataSet
        data = New DataSet()

        ''deserialize xml text
        Using reader As TextReader = New StringReader(xml)
            Dim serializer As New XmlSerializer(GetType(DataSet))

            data = CType(serializer.Deserialize(reader), DataSet)
        End Using

        Return data
    End Function

    'Language Packs
    '------------------------------------------------------------------------------------------------------------------------------------------------------
    Friend Function EscapeQuotes(ByVal text As String) As String
        ' Len of Nothing or of an empty string is 0, which converts to False, so both give an
        ' empty string without calling Replace.
        Dim escaped As String
        If Len(text) Then
            escaped = text.Replace(StringTable.wy(9199), StringTable.wy(9197))
        Else
            escaped = ""
        End If
        Return escaped
    End Function

    ''' <summary>
    ''' Shared cache for GetLocalizedString; Nothing means it will be loaded on the next lookup.
    ''' </summary>
    Private languageData As DataSet = Nothing
    Friend Sub ReleaseResourceData()
        Try
            ' Clears and disposes the DataSet, then forces a garbage collection so the memory held
            ' by the translations is reclaimed at once.
            If languageData IsNot Nothing Then languageData.Clear() : languageData.Dispose() : languageData = Nothing
            GC.Collect()

        Catch ex As Exception
        End Try
    End Sub

    'Unidades de longitud
    '-------------------------------------------------------------------------------------
    Friend Function ToScaledPixels(ByVal pixels As Integer) As Single
        ' Converts 96-dpi logical pixels to device pixels with floating-point division, for
        ' example 72 px at 144 dpi gives (72 / 96) * 144 = 108. Until ScreenDpi is set it returns
        ' 0.
        Return (pixels / 96) * ScreenDpi
    End Function
    ''' <summary>
    ''' 0 means not yet set; the setter ignores non-positive values, so after a valid assignment it
    ''' stays positive.
    ''' </summary>
    Private _screenDpi As Single = 0
    Friend Property ScreenDpi() As Single
        Get
            Return _screenDpi
        End Get
        Set(ByVal value As Single)
            If value > 0 Then _screenDpi = value

        End Set
    End Property

    'Images
    '-------------------------------------------------------------------------------------------------

    ''' <summary>leer en memoria y devolver una imagen creada a partir de un array de bytes</summary>
    Public Function LoadImageFromBytes(ByVal data As Byte()) As Image
        ' Returns Nothing for a Nothing or empty array and for data GDI+ cannot decode. The
        ' MemoryStream is left open because an Image created by FromStream needs its stream for
        ' the image's whole lifetime.
        Dim result As Image = Nothing
        Try
            If data IsNot Nothing AndAlso data.Length > 0 Then
                Dim ms As New MemoryStream(data)
                ' The True argument asks GDI+ to validate the image data while loading.
                result = System.Drawing.Image.FromStream(ms, True)
            End If
        Catch
        End Try
        Return result
    End Function

    ''' <summary> Devolver un objeto Image a partir de un objeto de origen
    ''' </summary>
    ''' <param name="source">Puede ser un objeto source Image o un byte() array</param>
    ''' <param name="rotateFlip">flip imagen</param>
    ''' <param name="imageSize">tamaño de la imagen svg a devolver</param>
    ''' <param name="scaleToDpi">Escalar imagen para compensar resolución distinta del sistema y escala 96 (en zoom 100%)</param>
    ''' <param name="outline">contorno a aplicar a la imagen svg</param>
    Public Function LoadImage(ByVal source As Object, Optional ByVal rotateFlip As RotateFlipType = RotateFlipType.RotateNoneFlipNone, _
                      Optional ByVal imageSize As Size = Nothing, Optional ByVal colour As Color = Nothing, _
                      Optional ByVal scaleToDpi As Boolean = True, Optional ByVal outline As Single = Nothing) As System.Drawing.Image
        '0 cargar imagen desde origen

        Dim newImage As Image = TryCast(source, Image) 'newImage var

        ' An Image goes straight to ProcessImage; a byte array is sniffed as SVG or raster; any
        ' other object, including Nothing, returns Nothing.
        If newImage IsNot Nothing Then
            'el objeto source es un objeto Imagen
            Return ProcessImage(source, rotateFlip, scaleToDpi)
        Else
            Dim rs() As Byte = TryCast(source, Byte())
            If rs IsNot Nothing Then
                ' Only SVG data honours imageSize, colour and outline; raster data uses rotateFlip
                ' and DPI scaling alone.
                If IsSvgData(rs) Then
                    'los datos source es un array de bytes q representan un archivo svg
                    Return RenderSvgImage(rs, rotateFlip, imageSize, colour, outline, scaleToDpi)
                Else
                    'es un array de datos pero no representa un archivo svg
                    Return ProcessImage(LoadImageFromBytes(rs), rotateFlip, scaleToDpi)
                End If
            Else
                Return Nothing
            End If
        End If

    End Function
    ''' <summary>Aplica una serie de cambios sobre la imagen y devuelve un Image</summary>
    Private Function ProcessImage(ByVal source As Image, ByVal rotateFlip As RotateFlipType, ByVal scaleToDpi As Boolean) As System.Drawing.Image
        '01 Aplicar lo q se haya pasado de rotación (None en Default)
        '02 Si la resolución requerida por el systema es diferente que 96dpi, escalar imagen a esta resolución manteniendo calidad y transparencia

        Dim newImage As Image = source 'newImage var
        If newImage Is Nothing Then Return Nothing

        '1 Aplicar rotación
        If rotateFlip > 0 Then source.RotateFlip(rotateFlip)

        Dim return_image As Image = Nothing
        ' Rotation above has already changed the caller's image in place. At exactly 96 dpi or
        ' with scaling off the same object is returned; otherwise ScreenDpi must be set first,
        ' since at 0 the new size is 0 by 0 and the Bitmap constructor throws.
        If (_screenDpi = 96) OrElse (scaleToDpi = False) Then
            'resolucion estandar de 96
            return_image = source
        Else
            'resolucion non 96 (px's y 100% del zoom)
            'escalar img a la resolución del monitor del usuario, manteniendo la calidad
            Dim newSize = New Size(CInt(ToScaledPixels(source.Width)), CInt(ToScaledPixels(source.Height)))

            '2 Variable definition
            Dim bmp = New Bitmap(newSize.Width, newSize.Height)
            ' The Graphics is disposed by Using while the new Bitmap is returned to the caller,
            ' who then owns it.
            Using graph = Graphics.FromImage(bmp)
                'Alta calidad
                graph.CompositingQuality = CompositingQuality.HighQuality
                ' High-quality bicubic interpolation on a transparent canvas keeps edges smooth
                ' and alpha intact, for example a 16x16 icon scaled to 24x24 at 144 dpi.
                graph.InterpolationMode = InterpolationMode.HighQualityBicubic
                'Default transparency bg
                graph.Clear(System.Drawing.Color.Transparent)
                'Resize
                graph.DrawImage(source, New Rectangle(0, 0, newSize.Width, newSize.Height), New Rectangle(0, 0, source.Width, source.Height), GraphicsUnit.Pixel)
            End Using
            ' The caller's source image is disposed here, so after a scaled load only the returned
            ' Bitmap may be used.
            source.Dispose() : source = Nothing : source = bmp

            return_image = bmp
        End If

        Return return_image

    End Function

    ''' <summary>Devuelve si la información de un array es la de un archivo svg, o por lo contrario una imagen bixelada
    ''' </summary>
    Public Function IsSvgData(ByVal data As Byte()) As Boolean

        Dim result As Boolean = False 'Retorno

        ' Arrays of fewer than five bytes, or Nothing, leave the result False without decoding.
        Try 'Si el array tiene como mínimo 5 caracteres se compara su cabecera
            If data Is Nothing Then Exit Try
            If data.Length < 5 Then Exit Try

            '1 extraer la cabecera
            Dim initial(4) As Byte
            ' Only the first five bytes are compared, exactly and without skipping any leading
            ' bytes, so a file that begins with anything else is treated as raster data.
            Array.Copy(data, initial, 5)

            '2 convertir a texto
            Dim cabec As String = System.Text.Encoding.UTF8.GetString(initial)
            initial = Nothing

            '3 comparar
            result = (cabec = svgHeader)

        Catch : End Try

        Return result

    End Function

    ''' <summary>Devuelve una imagen en memoria, a partir de un archivo Svg pasado como array de bytes (en RAM). Tambien se puede rotar, pasar el ancho y alto del png a devolver, etc.
    ''' </summary>
    Private Function RenderSvgImage(ByVal data As Byte(), ByVal rotateFlip As RotateFlipType, ByVal imageSize As Size, ByVal colour As Color, _
                        ByVal outline As Single, ByVal scaleToDpi As Boolean) As System.Drawing.Image

        Dim newImage As Image = Nothing
        ' Nothing or empty data returns Nothing; malformed SVG makes SvgDocument.Open throw, and
        ' nothing here catches it.
        If data Is Nothing Then Return Nothing 'req 1

        Dim size_array As Integer = data.Length
        If size_array = 0 Then Return Nothing
        Using memSvg As MemoryStream = New MemoryStream(data)

            Dim newObject As Svg.SvgDocument = Svg.SvgDocument.Open(Of Svg.SvgDocument)(memSvg)

            Dim w As Integer = 0 : Dim h As Integer = 0

            ' An explicit imageSize wins; otherwise the document's own width and height are used,
            ' scaled to the screen, for example 24x24 at 120 dpi gives 30x30.
            If imageSize.IsEmpty Then
                If scaleToDpi = True Then
                    'pasar el ancho y alto en resolución del usuario (100% monitor y 96 para web)
                    w = CInt(ToScaledPixels(CInt(newObject.Width)))
                    h = CInt(ToScaledPixels(CInt(newObject.Height)))
                Else
                    w = CInt(newObject.Width)
                    h = CInt(newObject.Height)
                End If
            Else
                w = imageSize.Width : h = imageSize.Height
            End If

            'color
            If colour.IsEmpty = False Then
                For Each elem In newObject.Children
                    ApplySvgColour(elem, New Svg.SvgColourServer(colour))
                Next
            End If

            'outline
            If outline > 0 Then
                For Each elem In newObject.Children
                    ApplySvgOutline(elem, outline)
                Next
            End If

            '2 Rasterizar a .png (generar 1 objeto tipo bitmap en memoria a partir del documento Svg cargado con el método Svg.SvgDocument.Open)
            newImage = newObject.Draw(w, h) 'Devuelve un imageObject
        End Using

        ' Clearing the local only drops this function's reference; the caller's array is not
        ' affected.
        data = Nothing

        '3 Transformar (volteo, etc)
        If rotateFlip > 0 Then newImage.RotateFlip(rotateFlip)

        ' Flipping happens after rasterizing, so it acts on the bitmap at its final w by h size.
        Return newImage

    End Function
    ''' <summary>
    ''' Changes fill and stroke only on elements that set those attributes explicitly and whose
    ''' lowercased value differs from the excluded table entry; elements without them keep
    ''' inheriting from their parent. An exception stops this element's own work, but its parent's
    ''' loop continues with the next sibling.
    ''' </summary>
    Public Sub ApplySvgColour(ByVal element As Svg.SvgElement, ByVal colourServer As Svg.SvgColourServer)

        Try
            Dim fillValue As String = String.Empty
            If element.TryGetAttribute(StringTable.wy(9192), fillValue) AndAlso fillValue <> String.Empty Then
                'cambiar el color de relleno
                If fillValue.ToLower <> StringTable.wy(9205) Then
                    element.Fill = colourServer
                End If
            End If
            Dim strokeValue As String = String.Empty
            If element.TryGetAttribute(StringTable.wy(9214), strokeValue) AndAlso strokeValue <> String.Empty Then
                If strokeValue.ToLower <> StringTable.wy(9205) Then
                    element.Stroke = colourServer
                End If
            End If
            ' Recursion reaches every descendant, so nested groups are recoloured too.
            If element.Children.Count > 0 Then
                For Each elem In element.Children
                    ApplySvgColour(elem, colourServer)
                Next
            End If
        Catch : End Try
    End Sub

    ''' <summary>
    ''' Everything up to and including the marker, matched case-insensitively, is dropped when the
    ''' marker appears after position 0; a marker at index 0 is left in place. Invalid Base64 throws
    ''' FormatException, and the stream stays open as GDI+ requires.
    ''' </summary>
    Friend Function LoadBase64Image(ByVal data As String) As Image
        Dim marker As String = StringTable.wy(9209)
        Dim i As Integer = data.IndexOf(marker, StringComparison.InvariantCultureIgnoreCase)
        If i > 0 Then data = data.Substring(i + marker.Length)
        Dim bytes As Byte() = Convert.FromBase64String(data)
        Dim newImage As Image = System.Drawing.Image.FromStream(New MemoryStream(bytes))
        bytes = Nothing
        Return newImage
    End Function

    '''<summary>pasar un color en formato html, a un objeto Color</summary>
    Friend Function ParseColor(ByVal html As String) As Color
        Dim result As Color

        ' The keyword is matched after trimming and lowercasing, but FromHtml receives the
        ' original string, for example "#0088CC" gives R 0, G 136, B 204. Unknown names throw, and
        ' Nothing throws before the Select.
        Select Case html.ToLower.Trim
            Case StringTable.wy(9089)
                result = System.Drawing.Color.Transparent

            Case Else
                result = ColorTranslator.FromHtml(html)
        End Select

        Return result
    End Function

    'Interfaz
    '-------------------------------------------------------------------------------------------------
    Friend ReadOnly Property BorderGrey() As Color
        Get
            ' Each palette property returns a fully opaque colour; 153 is hex 99, so this is
            ' #999999.
            Return Color.FromArgb(255, 153, 153, 153)
        End Get
    End Property

    Friend ReadOnly Property LightGrey() As Color
        Get
            Return Color.FromArgb(255, 204, 204, 204)
        End Get
    End Property

    Friend ReadOnly Property PaleGrey() As Color
        Get
            Return Color.FromArgb(255, 230, 230, 230)
        End Get
    End Property

    Friend ReadOnly Property DarkGrey() As Color
        Get
            Return Color.FromArgb(255, 102, 102, 102)
        End Get
    End Property

    Friend ReadOnly Property SuccessGreen() As Color
        Get
            Return Color.FromArgb(255, 0, 153, 0)
        End Get
    End Property

    Friend ReadOnly Property PlainWhite() As Color
        Get
            Return Color.White
        End Get
    End Property

    Friend ReadOnly Property TextColour() As Color
        Get
            Return Color.Black
        End Get
    End Property

    Friend ReadOnly Property InputBackground() As Color
        Get
            Return Color.White
        End Get
    End Property

    Friend ReadOnly Property HeadingGrey() As Color
        Get
            Return Color.FromArgb(255, 51, 51, 51)
        End Get
    End Property

    Friend ReadOnly Property MutedGrey() As Color
        Get
            Return Color.FromArgb(255, 131, 131, 131)
        End Get
    End Property

    Friend ReadOnly Property SubtleGrey() As Color
        Get
            Return Color.FromArgb(255, 116, 116, 116)
        End Get
    End Property

    Friend ReadOnly Property MidnightGrey() As Color
        Get
            Return Color.FromArgb(255, 83, 83, 83)
        End Get
    End Property

    ''' <summary>
    ''' Perceived brightness from 0 to 255: each weighted square is rounded before summing. White
    ''' gives 15671 + 44932 + 4422 = 65025, and the square root is 255; black gives 0.
    ''' </summary>
    Friend Function GetLuminance(ByVal colour As Color) As Integer
        Return CInt(Math.Sqrt(CInt(colour.R ^ 2 * 0.241) + CInt(colour.G ^ 2 * 0.691) + CInt(colour.B ^ 2 * 0.068)))
    End Function

    Friend ReadOnly Property ButtonBorderGrey() As Color
        Get
            Return Color.FromArgb(255, 80, 80, 80)
        End Get
    End Property

    Public ReadOnly Property AccentOrange() As Color
        Get
            ' The three-argument FromArgb also produces alpha 255, the same as the four-argument
            ' calls above.
            Return Color.FromArgb(247, 178, 30)
        End Get
    End Property

    Friend ReadOnly Property WarningOrange() As Color
        Get
            Return Color.FromArgb(244, 114, 0)
        End Get
    End Property

    Friend ReadOnly Property SlateBlue() As Color
        Get
            Return Color.FromArgb(255, 66, 87, 106)
        End Get
    End Property

    Friend ReadOnly Property ControlGrey() As Color
        Get
            Return Color.FromArgb(255, 84, 84, 84)
        End Get
    End Property

    Friend ReadOnly Property ShadowGrey() As Color
        Get
            Return Color.FromArgb(255, 63, 63, 63)
        End Get
    End Property

    Friend ReadOnly Property ForestGreen() As Color
        Get
            Return Color.FromArgb(255, 74, 121, 77)
        End Get
    End Property

    Friend ReadOnly Property LeafGreen() As Color
        Get
            Return Color.FromArgb(255, 88, 171, 109)
        End Get
    End Property

    ''' <summary>
    ''' Each character is drawn uniformly from the table string, since Next's upper bound is
    ''' exclusive; a length of zero or less returns an empty string.
    ''' </summary>
    Friend Function GenerateRandomString(ByRef length As Integer) As String

        Dim randObj As New Random()
        Dim chars() As Char = StringTable.wy(9109).ToCharArray()
        Dim idRes As String = ""

        For i As Integer = 0 To length - 1
            idRes &= CStr(chars(randObj.Next(0, chars.Length)))
        Next
        Return idRes
    End Function

    'Datos
    '----------------------------------------------------------------------------------------
    ''' <summary>descodificar un objeto byte() usando el algoritmo DES y devolver el texto</summary>
    Friend Function DecryptString(ByVal data As Byte()) As String

        ' DES in the provider's default CBC mode with PKCS7 padding, using the first eight key
        ' characters and desIV. A wrong key, bad padding or Nothing data all end in the Catch and
        ' return an empty string.
        Try
            Dim getBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(desKey.Substring(0, 8))

            'Create a new DES provider.
            Dim dsp As New DESCryptoServiceProvider()

            'Create a new stream for decrypting the data.
            Dim mEncode As New MemoryStream()

            Dim cEncode As New CryptoStream(mEncode, dsp.CreateDecryptor(getBytes, desIV), CryptoStreamMode.Write)

            cEncode.Write(data, 0, data.Length)
            ' FlushFinalBlock processes the last block and removes its padding; without it the
            ' final plaintext bytes would never reach mEncode.
            cEncode.FlushFinalBlock()

            ' Decoded as UTF-8 to mirror EncryptString, so a round trip returns the original text.
            Dim plainText As String = System.Text.Encoding.UTF8.GetString(mEncode.ToArray())
            Return plainText

        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>decodificar un objeto byte() usando el algoritmo DES</summary>
    Friend Function DecryptBytes(ByVal data As Byte()) As Byte()

        ' Same decryption as DecryptString, but returns the raw plaintext bytes, or Nothing on any
        ' failure.
        Try
            Dim getBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(desKey.Substring(0, 8))

            'Create a new DES provider.
            Dim dsp As New DESCryptoServiceProvider()

            'Create a new stream for decrypting the data.
            Dim mEncode As New MemoryStream()

            Dim cEncode As New CryptoStream(mEncode, dsp.CreateDecryptor(getBytes, desIV), CryptoStreamMode.Write)

            cEncode.Write(data, 0, data.Length)
            cEncode.FlushFinalBlock()

            Return mEncode.ToArray()

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>codificar una cadena de texto usando el algoritmo DES</summary>
    Friend Function EncryptString(ByVal text As String) As Byte()

        Try
            ' Encrypts with the same key and IV the decrypt functions use. PKCS7 padding rounds
            ' the output up to a multiple of eight bytes: 5 bytes of text give 8 bytes, and 8
            ' bytes give 16 because a full padding block is added.
            Dim rgbKey As Byte() = System.Text.Encoding.UTF8.GetBytes(desKey.Substring(0, 8))

            'Create a new DES provider.
            Dim val As DESCryptoServiceProvider = New DESCryptoServiceProvider()

            'Gets the bytes for the plaintext object.
            Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(text)

            'Create a new stream for encrypting the data.
            Dim mEncode As MemoryStream = New MemoryStream()

            Dim cEncode As CryptoStream = New CryptoStream(mEncode, val.CreateEncryptor(rgbKey, desIV), CryptoStreamMode.Write)

            'Write the value of the plaintext object to the cryptostream.
            cEncode.Write(bytes, 0, bytes.Length)
            ' Without this call the final padded block is never written, and the decrypt functions
            ' would reject the ciphertext.
            cEncode.FlushFinalBlock()

            Return mEncode.ToArray()

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    'FUNCIONES NUEVAS
    '------------------------------------------------------------------------------------------

    ''' <summary>devuelve si una cadena contiene solo caracteres numericos</summary>
    Friend Function IsDigitsOnly(ByVal text As String) As Boolean
        ' Accepts only character codes 48 to 57, the ASCII digits; "12a" fails at 'a' (97). An
        ' empty string returns True, and Nothing throws on Length.
        For intI = 0 To text.Length - 1
            Dim valCode As Integer = Asc(text.Substring(intI, 1))
            Select Case valCode
                Case Is < 48
                    Return False
                Case Is > 57
                    Return False
            End Select
        Next
        Return True
    End Function

    ''' <summary>codigo para obtener un identificador a partir del nombre de este equipo</summary>
    Friend Function ComputeAppHash() As String
        ' MD5 of the machine name's ASCII bytes, so the same computer name always yields the same
        ' string; each of the 16 hash bytes is formatted with the table's format string and
        ' appended in order.
        Dim result As String = "" 'cadena a devolver
        Dim hasher As MD5 = MD5.Create()
        Try
            Dim machineName As String = My.Computer.Name
            Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(machineName)
            data = hasher.ComputeHash(data)
            For Each b As Byte In data
                result += b.ToString(StringTable.wy(9045))
            Next
        Finally
            ' The hasher is disposed in Finally even if hashing throws.
            If hasher IsNot Nothing Then hasher.Dispose()
        End Try
        Return result
    End Function

    ''' <summary>aspecto inicial del formulario</summary>
    Friend Sub ApplyTheme(ByVal form As System.Windows.Forms.Form)

        ' Order matters: ScaleForm replaces every control's font and scales the layout first, and
        ' only then are colours and focus handlers applied.
        ScaleForm(form)
        form.Font = CreateFont(9)
        StyleControls(form.Controls)

        form.BackColor = LightGrey 'Color de fondo
        form.ForeColor = TextColour 'Color del texto

    End Sub


    ''' <summary>
    ''' The first matching rule wins through Continue For: name patterns are checked before types,
    ''' and Panel and TableLayoutPanel contents are styled recursively.
    ''' </summary>
    Private Sub StyleControls(ByVal controls As System.Windows.Forms.Control.ControlCollection)
        For Each ctrl As System.Windows.Forms.Control In controls

            ' Toggling Enabled twice leaves it unchanged but raises EnabledChanged twice; these
            ' labels get no further styling.
            If TypeOf ctrl Is msplugin.ExportLabel Then ctrl.Enabled = Not ctrl.Enabled : ctrl.Enabled = Not ctrl.Enabled : Continue For

            ' Like uses Visual Basic wildcard patterns, so one table entry can match a whole
            ' family of control names.
            If ctrl.Name Like StringTable.wy(9040) Then
                ctrl.BackColor = PaleGrey : ctrl.ForeColor = TextColour : Continue For
            ElseIf ctrl.Name = StringTable.wy(9062) Then
                ctrl.BackColor = PaleGrey : Continue For
            ElseIf ctrl.Name Like StringTable.wy(9070) Then
                ctrl.BackColor = System.Drawing.Color.Transparent : ctrl.ForeColor = System.Drawing.Color.White : Continue For
            End If

            If TypeOf ctrl Is System.Windows.Forms.CheckBox Then
                Dim cbobj As System.Windows.Forms.CheckBox = DirectCast(ctrl, System.Windows.Forms.CheckBox)

                cbobj.BackColor = LightGrey : cbobj.ForeColor = TextColour
                cbobj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
                Continue For

            ElseIf TypeOf ctrl Is System.Windows.Forms.ComboBox Then
                Dim cbobj As System.Windows.Forms.ComboBox = DirectCast(ctrl, System.Windows.Forms.ComboBox)

                cbobj.BackColor = InputBackground : cbobj.ForeColor = TextColour
                cbobj.FlatStyle = System.Windows.Forms.FlatStyle.Popup
                Continue For

            ElseIf TypeOf ctrl Is System.Windows.Forms.Label Then
                Dim cbobj As System.Windows.Forms.Label = DirectCast(ctrl, System.Windows.Forms.Label)

                cbobj.BackColor = Color.Transparent : cbobj.ForeColor = TextColour
                Continue For

            ElseIf TypeOf ctrl Is System.Windows.Forms.NumericUpDown Then
                Dim cbobj As System.Windows.Forms.NumericUpDown = DirectCast(ctrl, System.Windows.Forms.NumericUpDown)

                cbobj.BackColor = InputBackground : cbobj.ForeColor = TextColour : cbobj.BorderStyle = System.Windows.Forms.BorderStyle.None
                ' Every styling pass attaches another GotFocus handler, so theming the same form
                ' twice makes SelectAllOnFocus run twice per focus.
                AddHandler cbobj.GotFocus, AddressOf SelectAllOnFocus

                Continue For
            ElseIf TypeOf ctrl Is System.Windows.Forms.Button Then
                Dim cbobj As System.Windows.Forms.Button = DirectCast(ctrl, System.Windows.Forms.Button)

                cbobj.BackColor = BorderGrey : cbobj.ForeColor = System.Drawing.Color.White
                cbobj.FlatStyle = System.Windows.Forms.FlatStyle.Flat : cbobj.UseVisualStyleBackColor = False : cbobj.Cursor = System.Windows.Forms.Cursors.Hand
                Continue For

            ElseIf TypeOf ctrl Is System.Windows.Forms.Panel Then
                Dim cbobj As System.Windows.Forms.Panel = DirectCast(ctrl, System.Windows.Forms.Panel)

                StyleControls(cbobj.Controls)
                Continue For

            ElseIf TypeOf ctrl Is System.Windows.Forms.TableLayoutPanel Then
                Dim cbobj As System.Windows.Forms.TableLayoutPanel = DirectCast(ctrl, System.Windows.Forms.TableLayoutPanel)

                StyleControls(cbobj.Controls)
                Continue For

            ElseIf TypeOf ctrl Is System.Windows.Forms.TrackBar Then
                Dim cbobj As System.Windows.Forms.TrackBar = DirectCast(ctrl, System.Windows.Forms.TrackBar)
                cbobj.BackColor = LightGrey
                Continue For
            ElseIf TypeOf ctrl Is System.Windows.Forms.TextBox Then
                Dim cbobj As System.Windows.Forms.TextBox = DirectCast(ctrl, System.Windows.Forms.TextBox)

                ' TextBoxes keep their designer colours; only select-all-on-focus is added.
                AddHandler cbobj.GotFocus, AddressOf SelectAllOnFocus

            End If

        Next

    End Sub
    ''' <summary>escalar objeto formulario y sus controles de forma escalable a la resolucion de la pantalla del sistema (CustomDPI).</summary>
    Private Sub ScaleForm(ByVal form As System.Windows.Forms.Form)
        'Cambiar el tamaño en proporción a la configuración de la pantalla. Si es la estándar (96), no realizar nada
        Dim skinDPI As Single = ScreenDpi / 96

        ' Fonts are rebuilt for the whole control tree before the form is scaled, so Form.Scale
        ' works from the final font sizes.
        ScaleFormControls(form, form.Controls)

        form.Font = CreateFont(9)

        ' 0 (ScreenDpi not set) and 1 (96 dpi) leave the layout as designed; 144 dpi gives 1.5 and
        ' scales sizes and positions by 1.5.
        Select Case skinDPI
            Case 0
            Case 1
            Case Else
                form.Scale(New SizeF(skinDPI, skinDPI))

        End Select
    End Sub

    ''' <summary>Gives every control of the form the font that CreateFont picks for its size and style.</summary>
    Private Sub ScaleFormControls(ByVal form As System.Windows.Forms.Form, ByVal controls As System.Windows.Forms.Control.ControlCollection)
        ' Depth-first over the whole tree, keeping each control's current size and style; because
        ' CreateFont applies _fontScale each time, a second pass compounds it, for example 9 pt
        ' becomes 11.25 and then about 14.06 at a scale of 1.25.
        For Each ctrl As System.Windows.Forms.Control In controls
            ctrl.Font = CreateFont(ctrl.Font.Size, ctrl.Font.Style)
            ScaleFormControls(form, ctrl.Controls)
        Next
    End Sub

    ''' <summary>Draws an outline of the given width around an svg element and its children.</summary>
    Public Sub ApplySvgOutline(ByVal element As Svg.SvgElement, ByVal outline As Single)
        Try
            ' Width is in SVG user units, applied to this element and then to every descendant.
            element.StrokeWidth = New Svg.SvgUnit(outline)
            For Each elem In element.Children
                ApplySvgOutline(elem, outline)
            Next
        Catch : End Try
    End Sub

    Friend Sub SelectAllOnFocus(ByVal sender As Object, ByVal e As EventArgs)
        ' TextBoxes select all their text, while NumericUpDown selects its whole displayed text,
        ' so typing replaces the current value; exceptions are swallowed.
        Try : Dim cbobjText As System.Windows.Forms.TextBox = TryCast(sender, System.Windows.Forms.TextBox)

            If cbobjText IsNot Nothing Then
                DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()

            ElseIf TypeOf sender Is System.Windows.Forms.NumericUpDown Then
                Dim cbobj As System.Windows.Forms.NumericUpDown = DirectCast(sender, System.Windows.Forms.NumericUpDown)
                'Seleccionar todo el contenido para que el usuario teclee directamente sobre él
                cbobj.[Select](0, cbobj.Text.Length)
            End If
        Catch : End Try
    End Sub

    ''' <summary>
    ''' The format comes from the extension, with anything unrecognized saved as JPEG. Only JPEG
    ''' uses quality and only PNG uses mode; a Nothing image returns without writing.
    ''' </summary>
    Public Sub SaveImage(ByVal image As Image, ByVal fileName As String, ByVal extension As String, Optional ByVal quality As Long = 75, _
                  Optional ByVal mode As ImageSaveMode = ImageSaveMode.Default)

        If image Is Nothing Then Exit Sub

        Dim mimi As Imaging.ImageFormat = GetImageFormatFromExtension(extension)

        Dim info As Imaging.ImageCodecInfo

        If mimi.Equals(Imaging.ImageFormat.Jpeg) Then
            ' GetCodecInfo returns Nothing if no installed encoder matches the JPEG format GUID.
            info = GetCodecInfo(Imaging.ImageFormat.Jpeg)

            Dim encoder1 As Imaging.Encoder = Imaging.Encoder.Quality

            Dim params1 As New Imaging.EncoderParameters(1)
            ' quality is a Long, which selects the 64-bit EncoderParameter overload the JPEG
            ' Quality parameter expects; 75 is the default on a 0 to 100 scale.
            Dim param1 As New Imaging.EncoderParameter(encoder1, quality)
            params1.Param(0) = param1

            image.Save(fileName, info, params1)

        ElseIf mimi.Equals(Imaging.ImageFormat.Png) Then
            Select Case mode
                Case ImageSaveMode.Default
                    ' Standard shares Default's value, so it also lands in this case.
                    image.Save(fileName, mimi)

                Case ImageSaveMode.Quantized
                    ' Optimized shares Quantized's value, so it also saves through the palette
                    ' quantizer.
                    SaveQuantizedPng(fileName, image)
            End Select


        Else : image.Save(fileName, mimi)

        End If

    End Sub
    ''' <summary>
    ''' Linear search of the installed encoders by format GUID; Nothing when no encoder matches.
    ''' </summary>
    Private Function GetCodecInfo(ByVal format As Imaging.ImageFormat) As Imaging.ImageCodecInfo
        Dim encoders() As Imaging.ImageCodecInfo = Imaging.ImageCodecInfo.GetImageEncoders()
        Dim d As Imaging.ImageCodecInfo
        For Each d In encoders
            If d.FormatID = format.Guid Then
                Return d
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The nQuant Wu quantizer builds a palette-based copy that is saved as PNG and disposed by
    ''' Using; the image must be a Bitmap or the CType throws InvalidCastException.
    ''' </summary>
    Public Sub SaveQuantizedPng(ByVal fileName As String, ByVal image As Image)

        Using quantizedImage As Image = New WuQuantizer().QuantizeImage(CType(image, Bitmap))

            quantizedImage.Save(fileName, System.Drawing.Imaging.ImageFormat.Png)

        End Using

    End Sub
    ''' <summary>
    ''' Only the two table extensions map to PNG and GIF; every other value, including Nothing,
    ''' means JPEG.
    ''' </summary>
    Friend Function GetImageFormatFromExtension(ByVal extension As String) As Imaging.ImageFormat
        Select Case extension
            Case StringTable.wy(9077)
                Return Imaging.ImageFormat.Png
            Case StringTable.wy(9073)
                Return Imaging.ImageFormat.Gif
            Case Else
                Return Imaging.ImageFormat.Jpeg
        End Select
    End Function

    '''<summary>Abrir un link en un navegador</summary>
    Friend Sub OpenInBrowser(ByVal url As String)
        ' Process.Start hands the URL to the shell, which opens it with the registered handler;
        ' any failure propagates to the caller.
        System.Diagnostics.Process.Start(url)
    End Sub

    'Barra de botones
    '-----------------------------------------------------------------------------------------------------------------
    'Diseñar un renderer propio para la lista de campañas
    Friend Class QuameRiaToolStripRenderer
        Inherits System.Windows.Forms.ToolStripSystemRenderer
        ''' <summary>
        ''' These colours are read when the renderer is created, and each instance keeps its own
        ''' copies.
        ''' </summary>
        Dim nameColour As Color = ColorTranslator.FromHtml("#0088CC")
        Dim dateColour As Color = ColorTranslator.FromHtml("#999999")
        Dim fillColour As Color = ColorTranslator.FromHtml("#F3F3F3")
        Dim selectedColour As Color = ColorTranslator.FromHtml("#eaeaea")
        Dim borderColour As Color = ColorTranslator.FromHtml("#dddddd")
        ''' <summary>
        ''' The date font is created once per renderer, so it reflects ExportLocale and the font
        ''' scale at construction time.
        ''' </summary>
        Dim dateFont As Font = CreateFont(10, Drawing.FontStyle.Regular)
        ''' <summary>El tipo de renderer a aplicar al menú de campañas</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Text for campaign items is drawn beside a 72-pixel image column plus an 8-pixel margin,
        ''' both scaled. At 96 dpi with a 300-pixel-wide item, left-to-right text starts at x = 80
        ''' and right-to-left at x = 8, each 220 pixels wide.
        ''' </summary>
        Protected Overrides Sub OnRenderItemText(ByVal e As ToolStripItemTextRenderEventArgs)
            Try
                Dim campaign As quameria_ext.frmExportQuameRia.QuameRiaCampaign = TryCast(e.Item.Tag, quameria_ext.frmExportQuameRia.QuameRiaCampaign)
                ' Only items whose Tag is a QuameRiaCampaign are custom drawn; all others use the
                ' system renderer.
                If campaign IsNot Nothing Then
                    Dim newRect As Rectangle = Nothing
                    Dim marginpx = CInt(ToScaledPixels(8))
                    Dim imageWidth = CInt(ToScaledPixels(72))

                    e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                    ' ClearType grid fitting with a contrast of 12 sets how the campaign text is
                    ' rasterized.
                    e.Graphics.TextContrast = 12

                    If IsRightToLeft Then
                        newRect = New Rectangle(New Point(marginpx, 0), New Size(e.Item.Size.Width - (marginpx) - imageWidth, e.Item.Size.Height))
                    Else
                        newRect = New Rectangle(New Point(imageWidth + (marginpx), 0), New Size(e.Item.Size.Width - imageWidth - (marginpx), e.Item.Size.Height))
                    End If

                    ' Autoresponders show only their name, vertically centred; other campaigns
                    ' stack the name and date.
                    If campaign.IsAutoResponder Then
                        Using br As SolidBrush = New SolidBrush(nameColour)
                            Using f As StringFormat = New StringFormat
                                f.Alignment = StringAlignment.Near
                                f.LineAlignment = StringAlignment.Center
                                f.FormatFlags = StringFormatFlags.NoWrap
                                If IsRightToLeft Then f.FormatFlags = f.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                                e.Graphics.DrawString(campaign.name, e.Item.Font, br, newRect, f)
                            End Using
                        End Using
                    Else
                        ' The name fills the top half aligned to its bottom and the date the
                        ' bottom half aligned to its top, so both meet at the middle; a 41-pixel
                        ' height gives CInt(20.5) = 20 for each half.
                        Dim nombreRect As Rectangle = New Rectangle(newRect.Left, newRect.Top, newRect.Width, CInt((newRect.Height / 2)))
                        Dim fechaRect As Rectangle = New Rectangle(newRect.Left, CInt((newRect.Height / 2)), newRect.Width, CInt((newRect.Height / 2)))

                        Using br2 As SolidBrush = New SolidBrush(nameColour)
                            Using f As StringFormat = New StringFormat
                                f.Alignment = StringAlignment.Near
                                f.LineAlignment = StringAlignment.Far
                                f.FormatFlags = StringFormatFlags.NoWrap
                                If IsRightToLeft Then f.FormatFlags = f.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                                e.Graphics.DrawString(campaign.name, e.Item.Font, br2, nombreRect, f)
                            End Using

                        End Using

                        Using brdate As SolidBrush = New SolidBrush(dateColour)
                            Using f As StringFormat = New StringFormat
                                f.Alignment = StringAlignment.Near
                                f.LineAlignment = StringAlignment.Near
                                f.FormatFlags = StringFormatFlags.NoWrap
                                If IsRightToLeft Then f.FormatFlags = f.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                                e.Graphics.DrawString(campaign.TextDate, dateFont, brdate, fechaRect, f)
                            End Using
                        End Using

                    End If
                Else
                    ' Items without a campaign Tag are drawn by the system renderer.
                    MyBase.OnRenderItemText(e)
                End If
            Catch
            End Try
        End Sub

        Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)
            Try
                Dim campaign As quameria_ext.frmExportQuameRia.QuameRiaCampaign = TryCast(e.Item.Tag, quameria_ext.frmExportQuameRia.QuameRiaCampaign)

                ' Non-campaign items return before any painting, so this renderer draws no
                ' background for them.
                If campaign Is Nothing Then Exit Sub

                Dim rect As Rectangle = New Rectangle(Point.Empty, e.Item.Size)
                ' The rectangle is shifted past the image column for left-to-right layout without
                ' being narrowed, so its width stays the item's full width.
                Dim marginpx = CInt(ToScaledPixels(72))
                If IsRightToLeft Then
                    rect.Offset(0, 0)
                Else
                    rect.Offset(marginpx, 0)
                End If

                Dim c As Color = Nothing
                ' Selection takes priority, then the campaign's FillBackground flag picks the
                ' alternate fill over white.
                If e.Item.Selected Then
                    c = selectedColour
                Else
                    If campaign.FillBackground Then
                        c = fillColour
                    Else
                        c = Color.White
                    End If
                End If

                Using b = New SolidBrush(c)
                    e.Graphics.FillRectangle(b, rect)
                End Using

                Using p = New Pen(borderColour)
                    ' An inset pen keeps the one-pixel border inside the filled rectangle.
                    p.Alignment = Drawing2D.PenAlignment.Inset
                    e.Graphics.DrawRectangle(p, rect)
                End Using


            Catch : End Try
        End Sub
        ''' <summary>
        ''' Handles the renderer's RenderToolStripBorder event, drawing a one-pixel inset border
        ''' around AffectedBounds in the same border colour as the items.
        ''' </summary>
        Private Sub DrawToolStripBorder(ByVal sender As Object, ByVal e As ToolStripRenderEventArgs) Handles MyBase.RenderToolStripBorder
            Try
                Using p As Pen = New Pen(borderColour)
                    p.Alignment = Drawing2D.PenAlignment.Inset
                    e.Graphics.DrawRectangle(p, e.AffectedBounds)
                End Using
            Catch : End Try
        End Sub

    End Class

    ''' <summary>
    ''' Standard and Optimized are aliases with the same values as Default and Quantized, so
    ''' SaveImage treats each pair identically.
    ''' </summary>
    Public Enum ImageSaveMode
        [Default] = 0
        Quantized = 1
        Standard = [Default]
        Optimized = Quantized
    End Enum

End Module
