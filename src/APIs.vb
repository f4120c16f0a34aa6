Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles

''' <summary>
''' Windows calls for the glass frame: desktop composition from dwmapi.dll, and glowing text drawn
''' through the visual-styles theme API. Where dwmapi.dll is missing the calls throw, and the
''' callers' On Error Resume Next keeps the plain window.
''' </summary>
Public Module APIs
    ''' <summary>
    ''' How far the glass frame reaches into the client area on each side, in pixels.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Structure MARGINS
        ''' <summary>
        ''' Sequential layout keeps the fields in this order when marshalled: Left, Right, Top,
        ''' Bottom, the order DwmExtendFrameIntoClientArea reads. RECT below uses a different order,
        ''' so the two must not be copied field for field by position.
        ''' </summary>
        Public Left As Integer
        Public Right As Integer
        Public Top As Integer
        Public Bottom As Integer
    End Structure
    ''' <summary>
    ''' Only used as the target rectangle of DrawThemeTextEx. The order here is Left, Top, Right,
    ''' Bottom, unlike MARGINS.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
    ''' <summary>
    ''' Any field left unset stays zero, so biCompression 0 asks for an uncompressed bitmap.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure BITMAPINFOHEADER
        Public biSize As Integer
        Public biWidth As Integer
        Public biHeight As Integer
        Public biPlanes As Short
        Public biBitCount As Short
        Public biCompression As Integer
        Public biSizeImage As Integer
        Public biXPelsPerMeter As Integer
        Public biYPelsPerMeter As Integer
        Public biClrUsed As Integer
        Public biClrImportant As Integer
    End Structure
    ''' <summary>
    ''' Field order and widths must match what DrawThemeTextEx reads. Of the fields here, the call
    ''' reads only those whose bit is set in dwFlags.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure DTTOPTS
        Public dwSize As Integer
        Public dwFlags As Integer
        Public crText As Integer
        Public crBorder As Integer
        Public crShadow As Integer
        Public iTextShadowType As Integer
        Public ptShadowOffsetX As Integer
        Public ptShadowOffsetY As Integer
        Public iBorderSize As Integer
        Public iFontPropId As Integer
        Public iColorPropId As Integer
        Public iStateId As Integer
        Public fApplyOverlay As Integer
        Public iGlowSize As Integer
        Public pfnDrawTextCallback As IntPtr
        Public lParam As IntPtr
    End Structure
    ''' <summary>
    ''' These three flags tell DrawThemeTextEx to read crText and iGlowSize, and to draw with alpha
    ''' for a composited glass frame.
    ''' </summary>
    Private Const DTT_TEXTCOLOR As Integer = &H1
    Private Const DTT_GLOWSIZE As Integer = &H800
    Private Const DTT_COMPOSITED As Integer = &H2000
    ''' <summary>
    ''' Raster operation that copies the source pixels as they are.
    ''' </summary>
    Private Const SRCCOPY As Integer = &HCC0020
    ''' <summary>
    ''' Width of the glow around the text, in pixels.
    ''' </summary>
    Private Const GlowSize As Integer = 10

    <DllImport("dwmapi.dll")> Public Function DwmIsCompositionEnabled(ByRef enabled As Boolean) As Integer
    End Function
    <DllImport("dwmapi.dll")> Public Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef margins As MARGINS) As Integer
    End Function
    ''' <summary>
    ''' CharSet Unicode sends the text as UTF-16, which matches the wide version of the call.
    ''' </summary>
    <DllImport("uxtheme.dll", CharSet:=CharSet.Unicode)> Private Function DrawThemeTextEx(ByVal hTheme As IntPtr, ByVal hdc As IntPtr, ByVal iPartId As Integer, ByVal iStateId As Integer, ByVal text As String, ByVal length As Integer, ByVal flags As Integer, ByRef rect As RECT, ByRef options As DTTOPTS) As Integer
    End Function
    <DllImport("gdi32.dll")> Private Function CreateCompatibleDC(ByVal hdc As IntPtr) As IntPtr
    End Function
    <DllImport("gdi32.dll")> Private Function CreateDIBSection(ByVal hdc As IntPtr, ByRef info As BITMAPINFOHEADER, ByVal usage As Integer, ByVal bits As IntPtr, ByVal section As IntPtr, ByVal offset As Integer) As IntPtr
    End Function
    <DllImport("gdi32.dll")> Private Function SelectObject(ByVal hdc As IntPtr, ByVal obj As IntPtr) As IntPtr
    End Function
    <DllImport("gdi32.dll")> Private Function BitBlt(ByVal hdc As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal hdcSource As IntPtr, ByVal xSource As Integer, ByVal ySource As Integer, ByVal rop As Integer) As Boolean
    End Function
    <DllImport("gdi32.dll")> Private Function DeleteObject(ByVal obj As IntPtr) As Boolean
    End Function
    <DllImport("gdi32.dll")> Private Function DeleteDC(ByVal hdc As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Draws the text with a glow behind it, as text on glass needs: the theme draws it into a
    ''' 32-bit bitmap the size of the bounds, which is then copied onto the graphics.
    ''' </summary>
    Public Sub DrawTextGlow(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal bounds As Rectangle, ByVal color As Color, ByVal flags As TextFormatFlags)
        ' The active window caption supplies the theme handle for DrawThemeTextEx; the part and
        ' state ids are passed as 0 below.
        Dim renderer As New VisualStyleRenderer(VisualStyleElement.Window.Caption.Active)
        ' While the HDC is held, g must not be drawn on. The Finally block gives it back even when
        ' a native call throws.
        Dim destHdc As IntPtr = g.GetHdc()
        Try
            ' Memory DC where the text is drawn off-screen before it is copied.
            Dim memHdc As IntPtr = CreateCompatibleDC(destHdc)
            Dim info As New BITMAPINFOHEADER
            ' The header must carry its own marshalled size, 40 bytes, or the call rejects it.
            info.biSize = Marshal.SizeOf(info)
            info.biWidth = bounds.Width
            ' A negative height makes the bitmap top-down.
            info.biHeight = -bounds.Height
            info.biPlanes = 1
            ' 32 bits per pixel gives the alpha channel that composited glow drawing writes into.
            info.biBitCount = 32
            ' Usage 0 means RGB colours, and no pointer to the pixel bits is requested because
            ' nothing reads them here.
            Dim dib As IntPtr = CreateDIBSection(destHdc, info, 0, IntPtr.Zero, IntPtr.Zero, 0)
            ' ToHfont makes a new GDI font handle, which is deleted after the copy.
            Dim hFont As IntPtr = font.ToHfont()
            ' Selecting the bitmap makes it the memory DC's drawing surface; the font selected
            ' next sets the face of the text.
            SelectObject(memHdc, dib)
            SelectObject(memHdc, hFont)
            Dim options As New DTTOPTS
            options.dwSize = Marshal.SizeOf(options)
            options.dwFlags = DTT_COMPOSITED Or DTT_GLOWSIZE Or DTT_TEXTCOLOR
            ' ToWin32 packs the colour as a COLORREF, 0x00BBGGRR, so Color.Red becomes &HFF.
            options.crText = ColorTranslator.ToWin32(color)
            options.iGlowSize = GlowSize
            ' The rectangle starts at 0,0 because the text is drawn into the bitmap; the offset of
            ' bounds is applied only by BitBlt.
            Dim textRect As RECT
            textRect.Right = bounds.Width
            textRect.Bottom = bounds.Height
            ' A length of -1 makes the call measure the string itself. The TextFormatFlags values
            ' are passed straight through as the DrawText format flags.
            DrawThemeTextEx(renderer.Handle, memHdc, 0, 0, text, -1, flags, textRect, options)
            ' For bounds (10, 20, 100, 30), the 100×30 bitmap lands with its top-left corner at x
            ' 10, y 20 of the destination.
            BitBlt(destHdc, bounds.Left, bounds.Top, bounds.Width, bounds.Height, memHdc, 0, 0, SRCCOPY)
            ' Frees the font, the bitmap and the memory DC created above.
            DeleteObject(hFont)
            DeleteObject(dib)
            DeleteDC(memHdc)
        Finally
            g.ReleaseHdc(destHdc)
        End Try
    End Sub
End Module
