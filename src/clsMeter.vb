' Draws a simple meter face on a given control: a white vertical line through the control's
' horizontal centre and a 300 by 100 blue oval at X, Y, both hosted in a new ShapeContainer, then
' repaints at once.
Option Explicit On 
Imports Microsoft.VisualBasic.PowerPacks
Public Class clsMeter
    Public Sub New(ByVal theForm As System.Windows.Forms.Control, ByVal X As Integer, ByVal Y As Integer, ByVal intType As Integer)

        Dim ShapeContainer1 As New ShapeContainer()
        Dim LineShape1 As New LineShape()

        Dim ovalShape1 As New OvalShape()
        ShapeContainer1.Parent = theForm

        LineShape1.Parent = ShapeContainer1
        LineShape1.BorderColor = System.Drawing.Color.White
        LineShape1.BorderWidth = 4
        ' Width / 2 is a Double, rounded to even when converted to Integer, so a width of 301
        ' gives x = 150.
        LineShape1.StartPoint = New System.Drawing.Point(theForm.Width / 2, 0)
        LineShape1.EndPoint = New System.Drawing.Point(theForm.Width / 2, theForm.Height)

        ovalShape1.Parent = ShapeContainer1
        ovalShape1.BorderColor = System.Drawing.Color.Blue
        ovalShape1.BorderWidth = 2
        ovalShape1.Top = Y
        ovalShape1.Left = X
        ovalShape1.Height = 100
        ovalShape1.Width = 300

        theForm.Update()
        Application.DoEvents()
        Application.DoEvents()
    End Sub
End Class
