' Stand-in for the chat network's web service and IRC server: blank placeholder card images made
' at start, thumbnails of uploads, and the multi-image reply (the format general_2.SplitMultiByte reads).
Imports System.Drawing
Imports System.Drawing.Imaging

Public Module Images

    ''' <summary>
    ''' A plain coloured PNG with the card's name on it.
    ''' </summary>
    Public Function MakePlaceholder(strText As String, intSeed As Integer, intWidth As Integer, intHeight As Integer) As Byte()
        Dim colors() As Color = {Color.LightPink, Color.LightSkyBlue, Color.PaleGreen, Color.Plum, Color.Khaki, Color.LightSalmon}
        Using bmp As New Bitmap(intWidth, intHeight)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(colors(intSeed Mod colors.Length))
                g.DrawRectangle(Pens.Black, 0, 0, intWidth - 1, intHeight - 1)
                Try
                    Using fnt As New Font(FontFamily.GenericSansSerif, Math.Max(7, intWidth \ 12))
                        g.DrawString(strText, fnt, Brushes.Black, New RectangleF(4, 4, intWidth - 8, intHeight - 8))
                    End Using
                Catch ex As Exception
                    ' No font on this machine: the card stays blank.
                End Try
            End Using
            Using ms As New MemoryStream
                bmp.Save(ms, ImageFormat.Png)
                Return ms.ToArray()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A PNG no larger than intMax on either side; the original bytes when they cannot be read.
    ''' </summary>
    Public Function MakeThumbnail(bytImage As Byte(), intMax As Integer) As Byte()
        Try
            Using msIn As New MemoryStream(bytImage)
                Using img As Image = Image.FromStream(msIn)
                    Dim dblScale As Double = Math.Min(1.0, intMax / Math.Max(img.Width, img.Height))
                    Dim intW As Integer = Math.Max(1, CInt(img.Width * dblScale))
                    Dim intH As Integer = Math.Max(1, CInt(img.Height * dblScale))
                    Using bmp As New Bitmap(img, intW, intH)
                        Using ms As New MemoryStream
                            bmp.Save(ms, ImageFormat.Png)
                            Return ms.ToArray()
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Return bytImage
        End Try
    End Function

    ''' <summary>
    ''' PNG, JPEG, GIF or BMP by their first bytes.
    ''' </summary>
    Public Function IsImage(bytData As Byte()) As Boolean
        If bytData Is Nothing OrElse bytData.Length < 4 Then Return False
        If bytData(0) = &H89 AndAlso bytData(1) = &H50 AndAlso bytData(2) = &H4E AndAlso bytData(3) = &H47 Then Return True
        If bytData(0) = &HFF AndAlso bytData(1) = &HD8 Then Return True
        If bytData(0) = &H47 AndAlso bytData(1) = &H49 AndAlso bytData(2) = &H46 Then Return True
        If bytData(0) = &H42 AndAlso bytData(1) = &H4D Then Return True
        Return False
    End Function

    ''' <summary>
    ''' ok-multi-N-id:s:len;...;bytes... with one entry per (id, verified, bytes); Nothing bytes give len 0.
    ''' </summary>
    Public Function MultiImage(lstEntries As List(Of Tuple(Of String, Boolean, Byte()))) As Byte()
        Dim sbHead As New StringBuilder
        sbHead.Append("ok-multi-" & lstEntries.Count.ToString() & "-")
        For Each entry In lstEntries
            Dim intLen As Integer = If(entry.Item3 Is Nothing, 0, entry.Item3.Length)
            sbHead.Append(entry.Item1 & ":" & If(entry.Item2, "v", "n") & ":" & intLen.ToString() & ";")
        Next
        Using ms As New MemoryStream
            Dim bytHead As Byte() = Encoding.GetEncoding("ISO-8859-1").GetBytes(sbHead.ToString())
            ms.Write(bytHead, 0, bytHead.Length)
            For Each entry In lstEntries
                If entry.Item3 IsNot Nothing Then ms.Write(entry.Item3, 0, entry.Item3.Length)
            Next
            Return ms.ToArray()
        End Using
    End Function

End Module
