' Builds a tree-icon image set by recoloring stored base bitmaps and stamping overlays, then finds
' each variant's ImageList position by arithmetic rather than by key lookup. DefaultColors, the
' two BasicIcons sets and the Shortcut overlay must be filled first. AddToIconList then appends
' every overlay, color, state and entry-type combination through MakeIcon and records where that
' run starts. GetNearestIconIndex rebuilds a position from that start using the same nesting
' order, so the two methods must stay in step and colors must not change between them.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class IconGenerator
#Region " Private Members "

    ' base icons
    Private baseIndex As Integer = 0
    ''' <summary>
    ''' grayIcons is recolored for each color, while lfIcons is used as is for black; both are
    ''' structures held in fields, so SetIcon calls update the stored copy.
    ''' </summary>
    Private grayIcons As New BasicIcons
    Private lfIcons As New BasicIcons
    ''' <summary>
    ''' Maps each default color to its position in the order the setter received it; that position
    ''' is the color's slot in the index arithmetic.
    ''' </summary>
    Private colors As New Dictionary(Of Color, Integer)
    Private overlays As New Dictionary(Of IconOverlays, Bitmap)

#End Region


    ''' <summary>
    ''' The getter returns a fresh array of the keys; the setter replaces the whole table and
    ''' numbers colors 0, 1, 2 in array order, and a repeated color makes Dictionary.Add throw.
    ''' </summary>
    Public Property DefaultColors() As Color()
        Get
            Dim al As New ArrayList
            al.AddRange(colors.Keys)
            Return CType(al.ToArray(GetType(Color)), Color())
        End Get
        Set(ByVal value As Color())
            colors = New Dictionary(Of Color, Integer)
            Dim offset As Integer = -1
            For Each c As Color In value
                offset = offset + 1
                colors.Add(c, offset)
            Next
        End Set
    End Property

    ''' <summary>
    ''' As the default property, generator(et, ns) reads or writes a gray base icon; combinations
    ''' never set read back as Nothing.
    ''' </summary>
    Default Public Property GrayIcon(ByVal et As IconEntryType, ByVal ns As IconNodeState) As Bitmap
        Get
            Return grayIcons.GetIcon(et, ns)
        End Get
        Set(ByVal value As Bitmap)
            grayIcons.SetIcon(et, ns, value)
        End Set
    End Property

    Public Property LaserficheIcon(ByVal et As IconEntryType, ByVal ns As IconNodeState) As Bitmap
        Get
            Return lfIcons.GetIcon(et, ns)
        End Get
        Set(ByVal bitmap As Bitmap)
            lfIcons.SetIcon(et, ns, bitmap)
        End Set
    End Property

    ''' <summary>
    ''' Reading a code never assigned throws KeyNotFoundException, so the Shortcut entry must be set
    ''' before any icon with that flag is made.
    ''' </summary>
    Public Property DefaultOverlay(ByVal overlayCode As IconOverlays) As Bitmap
        Get
            Return overlays(overlayCode)
        End Get
        Set(ByVal bitmap As Bitmap)
            overlays(overlayCode) = bitmap
        End Set
    End Property

    ''' <summary>
    ''' Adds 12 images per default color (2 overlays, 2 states, 3 entry types), so 4 colors give 48;
    ''' keys join entry type, state, RGB hex and overlay, such as "Folder.Closed.FF0000.None".
    ''' </summary>
    Public Sub AddToIconList(ByRef imageList As ImageList)

        ' track base index for this list
        baseIndex = imageList.Images.Count

        For Each ol As Object In [Enum].GetValues(GetType(IconOverlays))
            For Each c As Color In colors.Keys
                Dim colorKey As String = c.R.ToString("X2") + c.G.ToString("X2") + c.B.ToString("X2")
                For Each ns As Object In [Enum].GetValues(GetType(IconNodeState))
                    ' Entry type is the innermost loop and so varies fastest; GetNearestIconIndex
                    ' depends on exactly this nesting.
                    For Each et As Object In [Enum].GetValues(GetType(IconEntryType))
                        Dim key As String = String.Format("{0}.{1}.{2}.{3}", et.ToString, ns.ToString, colorKey, ol.ToString)
                        Dim bitmap As Bitmap = MakeIcon(et, ns, c, ol)
                        imageList.Images.Add(key, bitmap)
                    Next
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Computes a mixed-radix position matching AddToIconList's loops: with 3 types, 2 states and 4
    ''' colors, RecordFolder (2), Opened (1), color slot 3 and Shortcut (1) give ((1*4+3)*2+1)*3+2 =
    ''' 47, so a baseIndex of 10 returns 57.
    ''' </summary>
    Public Function GetNearestIconIndex(ByVal entryType As IconEntryType, ByVal nodeState As IconNodeState, ByVal color As Color, ByVal overlay As IconOverlays) As Integer
        Dim typeCount As Integer = [Enum].GetValues(GetType(IconEntryType)).Length
        Dim stateCount As Integer = [Enum].GetValues(GetType(IconNodeState)).Length
        Dim colorCount As Integer = colors.Count

        Dim offsetType As Integer = Convert.ToInt32(entryType)
        Dim offsetState As Integer = Convert.ToInt32(nodeState)
        Dim offsetColor As Integer = GetNearestDefaultColor(color)
        ' Enum values double as positions, which holds while the values run 0, 1, 2 in declaration
        ' order as they do here.
        Dim offsetOverlay As Integer = Convert.ToInt32(overlay)

        Dim offsetIcon As Integer = ((((offsetOverlay * colorCount) + offsetColor) * stateCount) + offsetState) * typeCount + offsetType

        Return baseIndex + offsetIcon
    End Function


    ''' <summary>
    ''' An exact match returns its stored slot; otherwise the default with the smallest squared HSB
    ''' difference wins. Hue is in degrees (0 to 360) while saturation and brightness are 0 to 1, so
    ''' hue differences dominate. Ties keep the earlier color, and with no defaults the result is 0.
    ''' </summary>
    Public Function GetNearestDefaultColor(ByVal color As Color) As Integer
        If colors.ContainsKey(color) Then
            Return colors(color)
        Else
            Dim offset As Integer = -1
            Dim bestIndex As Integer = 0
            Dim bestColorDistance As Single = Single.MaxValue

            For Each c As Color In colors.Keys
                offset = offset + 1
                Dim hd As Single = color.GetHue() - c.GetHue()
                Dim sd As Single = color.GetSaturation() - c.GetSaturation()
                Dim bd As Single = color.GetBrightness() - c.GetBrightness()
                Dim distance As Single = hd * hd + sd * sd + bd * bd

                If distance < bestColorDistance Then
                    bestColorDistance = distance
                    bestIndex = offset
                End If

            Next

            Return bestIndex
        End If
    End Function

    ''' <summary>
    ''' Black takes the lfIcons bitmap as stored, with no recoloring; any other color tints the gray
    ''' bitmap, which must have been set or ApplyIconColor fails.
    ''' </summary>
    Public Function MakeIcon(ByVal entryType As IconEntryType, ByVal nodeState As IconNodeState, ByVal color As Color, ByVal overlay As IconOverlays) As Bitmap
        Dim icon As Bitmap
        If color.Equals(Color.Black) Then
            icon = lfIcons.GetIcon(entryType, nodeState)
        Else
            icon = grayIcons.GetIcon(entryType, nodeState)
            icon = ApplyIconColor(icon, color)
        End If
        icon = ApplyAllOverlays(icon, overlay)
        Return icon
    End Function

#Region " Private Helpers "

    ''' <summary>
    ''' Draws the input into a new 32-bit ARGB bitmap through the color matrix; the input is left
    ''' intact and the caller owns the result.
    ''' </summary>
    Private Function ApplyIconColor(ByVal input As Bitmap, ByVal color As Color) As Bitmap
        Dim cx As Integer = input.Width
        Dim cy As Integer = input.Height
        Dim bitmap As New Bitmap(cx, cy, PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(bitmap)
        Dim attr As New ImageAttributes
        attr.SetColorMatrix(MakeColorMatrix(color))
        Dim r As New Rectangle(0, 0, cx, cy)
        g.DrawImage(input, r, 0, 0, cx, cy, GraphicsUnit.Pixel, attr)
        g.Dispose()
        attr.Dispose()
        Return bitmap
    End Function

    ''' <summary>
    ''' Scales each channel by the color's own component times k, where m is the RMS of the
    ''' normalized channels. White gives m = 1 and k = 1, leaving the image unchanged; mid-gray 128
    ''' gives m ≈ 0.502 and k ≈ 0.826, scaling every channel by about 0.415; pure red gives k ≈ 0.90
    ''' and zeroes green and blue.
    ''' </summary>
    Private Function MakeColorMatrix(ByVal color As Color) As ColorMatrix
        Dim r As Single = color.R / 255.0F
        Dim g As Single = color.G / 255.0F
        Dim b As Single = color.B / 255.0F

        Dim m As Single = Math.Pow((r * r + g * g + b * b) / 3.0, 1 / 2.0)
        Dim k As Single = 1 - 2 * (Math.Pow(1 - m, 3.5))

        Dim mtx As New ColorMatrix
        mtx.Matrix00 = r * k
        mtx.Matrix11 = g * k
        mtx.Matrix22 = b * k
        ' Alpha passes through unchanged and Matrix44 stays 1 as the homogeneous term; with no
        ' translation entries, no constant is added to any channel.
        mtx.Matrix33 = 1.0
        mtx.Matrix44 = 1.0

        Return mtx
    End Function

    ''' <summary>
    ''' Only the Shortcut flag is checked; with None, the same bitmap instance is returned.
    ''' </summary>
    Private Function ApplyAllOverlays(ByVal bitmap As Bitmap, ByVal overlay As IconOverlays) As Bitmap
        If (overlay And IconOverlays.Shortcut) = IconOverlays.Shortcut Then
            bitmap = ApplyIconOverlay(bitmap, overlays(IconOverlays.Shortcut))
        End If
        Return bitmap
    End Function

    Private Function ApplyIconOverlay(ByVal input As Bitmap, ByVal overlay As Bitmap) As Bitmap
        Dim ix As Integer = input.Width
        Dim iy As Integer = input.Height

        Dim ox As Integer = overlay.Width
        Dim oy As Integer = overlay.Height
        Dim original As Bitmap = overlay

        ' An overlay matching the icon in either dimension is scaled to half the icon's size, so a
        ' 16×16 icon gets an 8×8 overlay; a smaller overlay is drawn at its own size.
        If ix = ox Or iy = oy Then
            ox = ix / 2
            oy = iy / 2
            overlay = New Bitmap(overlay, ox, oy)
        End If

        ' Stamps onto a copy, so the input bitmap, which may be a stored base icon, stays
        ' unmarked.
        Dim bitmap As New Bitmap(input)

        Dim g As Graphics = Graphics.FromImage(bitmap)

        ' Places the overlay in the icon's bottom-left corner.
        Dim r As New Rectangle(0, iy - oy, ox, oy)
        g.DrawImage(overlay, r, 0, 0, ox, oy, GraphicsUnit.Pixel)
        g.Dispose()
        ' Only the halved copy made here is freed; the overlay handed in serves the next icon.
        If overlay IsNot original Then overlay.Dispose()

        Return bitmap
    End Function

#End Region


#Region " Value Types "

    ''' <summary>
    ''' Values 0 to 2 form the fastest-varying digit of the icon index.
    ''' </summary>
    Public Enum IconEntryType
        Folder
        RecordSeries
        RecordFolder
    End Enum

    Public Enum IconNodeState
        Closed
        Opened
    End Enum

    ''' <summary>
    ''' Enum.GetValues yields None and then Shortcut, giving two overlay slots per color in the
    ''' index.
    ''' </summary>
    <Flags()>
    Public Enum IconOverlays
        None = 0
        Shortcut = 1
    End Enum

    Public Structure BasicIcons
        Public folderClosed As Bitmap
        Public folderOpened As Bitmap
        Public recordSeriesClosed As Bitmap
        Public recordSeriesOpened As Bitmap
        Public recordFolderClosed As Bitmap
        Public recordFolderOpened As Bitmap

        ''' <summary>
        ''' Returns Nothing for any combination whose field was never set.
        ''' </summary>
        Friend Function GetIcon(ByVal entryType As IconEntryType, ByVal nodeState As IconNodeState) As Bitmap
            Dim icon As Bitmap = Nothing
            Select Case entryType
                Case IconEntryType.Folder
                    Select Case nodeState
                        Case IconNodeState.Closed
                            icon = folderClosed
                        Case IconNodeState.Opened
                            icon = folderOpened
                    End Select
                Case IconEntryType.RecordSeries
                    Select Case nodeState
                        Case IconNodeState.Closed
                            icon = recordSeriesClosed
                        Case IconNodeState.Opened
                            icon = recordSeriesOpened
                    End Select
                Case IconEntryType.RecordFolder
                    Select Case nodeState
                        Case IconNodeState.Closed
                            icon = recordFolderClosed
                        Case IconNodeState.Opened
                            icon = recordFolderOpened
                    End Select
            End Select
            Return icon
        End Function

        Friend Sub SetIcon(ByVal entryType As IconEntryType, ByVal nodeState As IconNodeState, ByVal bitmap As Bitmap)
            Select Case entryType
                Case IconEntryType.Folder
                    Select Case nodeState
                        Case IconNodeState.Closed
                            folderClosed = bitmap
                        Case IconNodeState.Opened
                            folderOpened = bitmap
                    End Select
                Case IconEntryType.RecordSeries
                    Select Case nodeState
                        Case IconNodeState.Closed
                            recordSeriesClosed = bitmap
                        Case IconNodeState.Opened
                            recordSeriesOpened = bitmap
                    End Select
                Case IconEntryType.RecordFolder
                    Select Case nodeState
                        Case IconNodeState.Closed
                            recordFolderClosed = bitmap
                        Case IconNodeState.Opened
                            recordFolderOpened = bitmap
                    End Select
            End Select
        End Sub
    End Structure

#End Region

End Class
