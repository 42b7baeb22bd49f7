' Reads kerning pairs and character widths for a GDI+ Font by calling gdi32 on a screen device
' context. Each reader turns the font into a GDI font handle, selects it into the context and
' queries it. In a Finally block it then reselects the previous object and deletes the handle. The
' text overload filters the plain kerning reader's output, and the constructor and ExaminePairs
' call the readers and discard their results.
Imports System.Runtime.InteropServices

Public Class Kerning

    ''' <summary>
    ''' Field order and sizes follow the GDI kerning pair record: two 16-bit character codes, then a
    ''' 32-bit adjustment.
    ''' </summary>
    Public Structure KERNINGPAIR
        Public wFirst As Short
        Public wSecond As Short
        Public iKernAmount As Integer
    End Structure

    <DllImport("gdi32.dll", SetLastError:=True)>
    Public Shared Function GetKerningPairs(ByVal hdc As IntPtr, ByVal nPairs As Integer, <Out> <MarshalAs(UnmanagedType.LPArray, SizeParamIndex:=1)> ByVal pairs As KERNINGPAIR()) As Integer
    End Function

    <DllImport("gdi32.dll")>
    Private Shared Function SelectObject(ByVal hdc As IntPtr, ByVal hObject As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll")>
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    <DllImport("gdi32.dll")>
    Private Shared Function GetTextCharacterExtra(<[In]> hdc As IntPtr) As Integer
        'the value that is char spacing 
    End Function

    Public Sub New()
        'test
        Using TestFont As New Font("Arial", 25, GraphicsUnit.Pixel)
            GetKerningPairs(TestFont, "abcdefghijklmnopqrstuvwxyx")
        End Using
    End Sub
    Public Shared Function GetKerningPairs(font As Font) As IList(Of KERNINGPAIR)
        Dim kdata As KERNINGPAIR()
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            g.PageUnit = GraphicsUnit.Pixel
            Dim hdc As IntPtr = g.GetHdc()
            Dim hFont As IntPtr = font.ToHfont()
            Dim old As IntPtr = SelectObject(hdc, hFont)
            Try
                ' Passing zero and Nothing asks only for the pair count, so the array can be sized
                ' before the second call fills it.
                Dim count As Integer = GetKerningPairs(hdc, 0, Nothing)
                If count > 0 Then
                    ' VB array bounds are inclusive, so an upper bound of count - 1 gives exactly
                    ' count elements.
                    kdata = New KERNINGPAIR(count - 1) {}
                    count = GetKerningPairs(hdc, count, kdata)
                    Return kdata
                Else
                    ' Callers get Nothing, not an empty array, when the font reports no pairs.
                    Return Nothing
                End If
            Finally
                ' Puts the earlier font back into the DC before the Graphics object is disposed,
                ' then deletes the handle that ToHfont created.
                old = SelectObject(hdc, old)
                DeleteObject(hFont)
            End Try
        End Using
    End Function

    Public Shared Function GetKerningPairs(Font As Font, text As String) As IList(Of KERNINGPAIR)

        Dim pairs As New List(Of KERNINGPAIR)
        Dim allPairs = GetKerningPairs(Font)

        If allPairs IsNot Nothing AndAlso allPairs.Any Then
            For Each pair In allPairs

                ' Both characters need only appear somewhere in the text, not side by side; with
                ' text "AV", pairs (A,V) and (V,A) are both kept if their amounts are nonzero.
                If text.LastIndexOf(ChrW(pair.wFirst)) >= 0 Then
                    If text.LastIndexOf(ChrW(pair.wSecond)) >= 0 Then

                        If pair.iKernAmount <> 0 Then
                            pairs.Add(pair)
                        End If
                    End If


                End If

            Next
        End If

        Return pairs


    End Function


    Public Sub ExaminePairs()

        For Each fontfam As FontFamily In FontFamily.Families
            ' Any exception while creating a font or reading its pairs is dropped, so the loop
            ' moves on to the next family.
            Try
                Using font As New Font(fontfam, 25)
                    GetKerningPairs(font)
                End Using
            Catch ex As Exception

            End Try

        Next
    End Sub
    <DllImport("gdi32.dll", SetLastError:=True)>
    Public Shared Function GetCharWidthFloat(ByVal hdc As IntPtr, ByVal iFirstChar As UInteger, ByVal iLastChar As UInteger,
                              <Out> ByVal sizes() As Single) _
           As Integer
    End Function
    Public Shared Function GetCharSizes(ByVal font As Font) As Single()
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            g.PageUnit = GraphicsUnit.Pixel
            Dim wid = g.DpiX
            Dim hdc = g.GetHdc
            Dim hFont = font.ToHfont
            Dim old As IntPtr = SelectObject(hdc, hFont)
            Try
                ' The array has 51 slots, but the call writes only the 26 widths for 'a' (97) to
                ' 'z' (122), into indices 0 to 25; the rest stay zero.
                Dim fsizes(50) As Single
                GetCharWidthFloat(hdc, 97UI, 122UI, fsizes)
                For index = 0 To fsizes.Count - 1
                    ' Each width is scaled by DpiX / 72; at 96 DPI the factor is 1.333, so 12
                    ' becomes 16.
                    fsizes(index) *= (wid / 72.0)
                Next
                Return fsizes
            Finally
                old = SelectObject(hdc, old)
                DeleteObject(hFont)
            End Try
        End Using
    End Function
End Class
