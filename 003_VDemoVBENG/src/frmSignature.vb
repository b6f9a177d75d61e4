' Lets the user sign with the mouse on a copy of signpaper.bmp and saves the signature as a 1-bit
' bitmap, signation.bmp. Mouse-down and mouse-move paint red strokes through g onto the shown
' image and mark 3x3 blocks in the grid pValue, and only the grid is saved. Button2 clears the
' grid and reloads a fresh image. Button3 packs the grid into bitmap rows behind a header copied
' from signpaper.bmp, and bSign reports whether that save succeeded. Init_PictureBox must run
' before any mouse event, because g is created there.
Option Explicit On
Option Strict On

Imports System
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Partial Public Class frmSignature
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Load sets this to "noSign", and it becomes "Signed" only after Button3 has written the file.
    ''' </summary>
    Friend bSign As String
    Dim g As Graphics
    ''' <summary>
    ''' True between MouseDown and MouseUp. MouseMove does nothing while it is False.
    ''' </summary>
    Dim dm As Boolean
    ''' <summary>
    ''' Last recorded point in picture-box pixels, used directly as grid indices. Each move draws
    ''' from here to the cursor and then moves this point to the cursor.
    ''' </summary>
    Dim PosX As Integer
    Dim PosY As Integer

    Dim Image1 As Image
    ''' <summary>
    ''' Set by the first drag move and cleared by Button2. Button3 saves nothing while it is False,
    ''' so a click without dragging marks the grid but cannot be saved.
    ''' </summary>
    Dim pMove As Boolean

    ''' <summary>
    ''' Indexed (column, row), giving 119 columns by 94 rows, and each cell holds 0 or 1.
    ''' </summary>
    Public pValue(118, 93) As System.Byte

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' g was created in Init_PictureBox and is released here.
    ''' </summary>
    Private Sub frmSignature_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g.Dispose()
    End Sub

    Private Sub frmSignature_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ipValue As Integer
        Dim jpValue As Integer

        Dim pic As Image
        Dim d As String
        Dim f As String
        Dim t As Integer


        d = System.DateTime.Now.Year.ToString()
        t = System.DateTime.Now.Month()
        f = System.DateTime.Now.Day.ToString()

        For ipValue = 0 To 118
            For jpValue = 0 To 93
                pValue(ipValue, jpValue) = 0
            Next
        Next

        ' Builds text such as "MAR 7," followed by the year. Case Else covers December.
        Select Case t
            Case 1
                Label3.Text = "JAN "
            Case 2
                Label3.Text = "FEB "
            Case 3
                Label3.Text = "MAR "
            Case 4
                Label3.Text = "APR "
            Case 5
                Label3.Text = "MAY "
            Case 6
                Label3.Text = "JUN "
            Case 7
                Label3.Text = "JUL "
            Case 8
                Label3.Text = "AUG "
            Case 9
                Label3.Text = "SEP "
            Case 10
                Label3.Text = "OCT "
            Case 11
                Label3.Text = "NOV "
            Case Else
                Label3.Text = "DEC "
        End Select

        Label3.Text += f + "," + d

        bSign = "noSign"
        pMove = False
        dm = False


        pic = New Bitmap(Common.PathFolder & "basepaper.bmp")
        pic.Dispose()

        Init_PictureBox()
    End Sub

#End Region

#Region " Local Form Variables "


#End Region

#Region " Local Form Procedures "

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub


    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

        dm = True

        PosX = e.X
        PosY = e.Y

        ' Marks a 3x3 block of grid cells around the point. A point whose block would leave the
        ' grid is not marked.
        If PosX < 1 OrElse PosX > 117 OrElse PosY < 1 OrElse PosY > 92 Then Exit Sub
        Try
            pValue(PosX, PosY) = 1
            pValue((PosX + 1), PosY) = 1
            pValue((PosX - 1), PosY) = 1
            pValue(PosX, (PosY + 1)) = 1
            pValue(PosX, (PosY - 1)) = 1

            pValue((PosX + 1), (PosY + 1)) = 1
            pValue((PosX + 1), (PosY - 1)) = 1

            pValue((PosX - 1), (PosY + 1)) = 1
            pValue((PosX - 1), (PosY - 1)) = 1

        Catch ex As Exception
            MsgBox("Error1" & PosX & PosY)
        End Try

    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Dim ipValue As Short
        Dim startX As Integer
        Dim startY As Integer

     
        Dim p As Pen


        If dm = False Then Exit Sub
        p = New Pen(Color.Red)

        pMove = True

        ' The second and third lines are offset one pixel right and one pixel up-right, which
        ' thickens the stroke.
        g.DrawLine(p, PosX, PosY, e.X, e.Y)

        g.DrawLine(p, PosX + 1, PosY, e.X + 1, e.Y)
        g.DrawLine(p, PosX + 1, PosY - 1, e.X + 1, e.Y - 1)
        p.Dispose()

        PictureBox1.Refresh()

        ' Step i of the 16 marks the point i/16 of the way from the last point to the cursor, so
        ' the steps are even. A point whose 3x3 block would leave the grid is not marked.
        startX = PosX
        startY = PosY
        Try
            For ipValue = 0 To 15
                ' From (10,20) to a cursor at (42,36), step 8 gives (8*10+8*42)/16 = 26 and
                ' (8*20+8*36)/16 = 28. The cursor itself (step 16) is not marked here, but it
                ' becomes step 0 of the next move.
                PosX = CType((((16 - ipValue) * startX) + (ipValue * e.X)) / 16, Integer)
                PosY = CType((((16 - ipValue) * startY) + (ipValue * e.Y)) / 16, Integer)
                If PosX < 1 OrElse PosX > 117 OrElse PosY < 1 OrElse PosY > 92 Then Continue For

                pValue(PosX, PosY) = 1
                pValue((PosX + 1), PosY) = 1
                pValue((PosX - 1), PosY) = 1
                pValue(PosX, (PosY + 1)) = 1
                pValue(PosX, (PosY - 1)) = 1

                pValue((PosX + 1), (PosY + 1)) = 1
                pValue((PosX + 1), (PosY - 1)) = 1

                pValue((PosX - 1), (PosY + 1)) = 1
                pValue((PosX - 1), (PosY - 1)) = 1

            Next

        Catch ex As Exception
            MsgBox("Error2" & PosX & PosY)
        End Try

        PosX = e.X
        PosY = e.Y

    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        dm = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' g is disposed before Image1 because g draws into Image1. Init_PictureBox then makes a
        ' fresh copy and a new g.
        Array.Clear(pValue, 0, pValue.Length)
        pMove = False
        g.Dispose()
        Image1.Dispose()
        Init_PictureBox()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click


        Dim ipValue As Integer
        Dim jpValue As Integer
        Dim dsignature As Integer


        Dim kx As Integer
        Dim ky As Integer

        Dim pdst(0 To 61) As Byte
        Dim psrc(0 To 1503) As Byte
        Dim pdst1(0 To 1503) As Byte


        If pMove = False Then Exit Sub

        For ipValue = 0 To 1503
            psrc(ipValue) = 0
        Next

        ' Packs each grid row into 16 bytes, most significant bit first. For example, column 10
        ' gives kx 2 and ky 1, so it adds 32 to byte 1 of the row, which is index 49 for row 3.
        ' Each bit is added once, so a byte never exceeds 255. Bits for columns 119 to 127 stay 0.
        For ipValue = 0 To 93
            For jpValue = 0 To 127
                If (jpValue < 119) Then
                    kx = jpValue Mod 8
                    ky = jpValue \ 8
                    psrc(ky + (ipValue * 16)) += pValue(jpValue, ipValue) * CType(2 ^ (7 - kx), Byte)
                End If
            Next
        Next

        ' Inverts bytes 0 to 13 so that marked cells become 0 bits. Byte 14 is set to 254 whatever
        ' was marked there. Byte 15 stays 0 as padding, because 119 bits need 15 bytes and BMP
        ' rows are padded to a multiple of 4 bytes.
        For ipValue = 0 To 93
            For jpValue = 0 To 15
                If (jpValue < 14) Then
                    psrc((ipValue * 16) + jpValue) = CType(255 - psrc((ipValue * 16) + jpValue), Byte)
                ElseIf (jpValue = 14) Then
                    psrc((ipValue * 16) + jpValue) = 254
                End If

            Next
        Next

        ' BMP rows are stored bottom-up, so stored row 0 takes grid row 93. For example, index 5
        ' reads psrc at (93*16)+5 = 1493.
        For ipValue = 0 To 1503
            dsignature = ((93 - (ipValue \ 16)) * 16) + (ipValue Mod 16)
            pdst1(ipValue) = psrc(dsignature)
        Next

        ' Copies the first 62 bytes of signpaper.bmp, the size of a 1-bit BMP's file header, info
        ' header and two-color palette. These are followed by the 1504 pixel bytes, which are 94
        ' rows of 16 bytes. On failure the form stays open and bSign is unchanged.
        Try
            Dim fsrc As FileStream
            fsrc = File.OpenRead(Common.PathFolder + "signpaper.bmp")
            fsrc.Read(pdst, 0, 62)
            fsrc.Close()

            Dim fdst = System.IO.File.OpenWrite(Common.PathFolder + "signation.bmp")
            fdst.Write(pdst, 0, 62)
            fdst.Write(pdst1, 0, 1504)

            fdst.Close()

        Catch ex As Exception
            MsgBox("Can not Open the File")
            Exit Sub
        End Try

        bSign = "Signed"
        Debug.Write("Set Signed" & vbCrLf)

        Me.Close()
    End Sub
    Private Sub Init_PictureBox()

        ' signpaper.bmp is a 1-bit (indexed) bitmap, which Graphics cannot draw on: draw on a copy.
        Dim paper As New Bitmap(Common.PathFolder & "signpaper.bmp")
        Image1 = New Bitmap(paper)
        paper.Dispose()
        PictureBox1.Image = Image1
        PictureBox1.Refresh()

        ' g draws into Image1, the image just assigned to the picture box.
        g = Graphics.FromImage(PictureBox1.Image)
    End Sub
#End Region

End Class
