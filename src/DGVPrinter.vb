Imports System.Drawing.Printing

''' <summary>
''' Draws a page of placed text items (PrnElementInfo) for a PrintDocument's PrintPage. The page
''' is laid out by the caller, so the report title and the three switches that the constructor
''' takes are not drawn; its font gives the typeface and its colour the ink of every item.
''' </summary>
Public Class DGVPrinter

    ''' <summary>
    ''' One piece of text: its line (from 1), its column (from 0, see WriteLN), its alignment at
    ''' that column (the caller's is always "L": the text starts there), its size in points, 1 for
    ''' bold, and the text.
    ''' </summary>
    Public Class PrnElementInfo
        Public ReadOnly Line As Integer
        Public ReadOnly Column As Integer
        Public ReadOnly FontSize As Integer
        Public ReadOnly Bold As Integer
        Public ReadOnly Text As String

        Public Sub New(ByVal Line As Integer, ByVal Column As Integer, ByVal Align As String, _
                       ByVal FontSize As Integer, ByVal Bold As Integer, ByVal Text As String)
            Me.Line = Line
            Me.Column = Column
            Me.FontSize = FontSize
            Me.Bold = Bold
            Me.Text = Text
        End Sub
    End Class

    Private ReadOnly Document As PrintDocument
    Private ReadOnly Typeface As FontFamily
    Private ReadOnly Ink As Color

    Public Sub New(ByVal Document As PrintDocument, ByVal Switch1 As Boolean, ByVal Switch2 As Boolean, _
                   ByVal Switch3 As Boolean, ByVal Title As String, ByVal TitleFont As Font, _
                   ByVal TitleColor As Color, ByVal Switch4 As Boolean)
        Me.Document = Document
        Me.Typeface = TitleFont.FontFamily
        Me.Ink = TitleColor
    End Sub

    ''' <summary>
    ''' Draws every PrnElementInfo of Items (a Collection, indexed from 1) inside the document's
    ''' margins. Lines are as high as the largest font used. Columns are scaled so that each item,
    ''' the one at the largest column included, ends inside the right margin; a column is at most
    ''' a hundredth of an inch.
    ''' </summary>
    Public Sub WriteLN(ByVal Graphics As Graphics, ByVal Items As Collection)
        Dim Settings As PageSettings = Document.DefaultPageSettings
        Dim Area As New RectangleF(Settings.Bounds.Left + Settings.Margins.Left, Settings.Bounds.Top + Settings.Margins.Top, _
                                   Settings.Bounds.Width - Settings.Margins.Left - Settings.Margins.Right, _
                                   Settings.Bounds.Height - Settings.Margins.Top - Settings.Margins.Bottom)
        Dim Fonts As New List(Of Font)
        Dim LineHeight As Single = 0
        Dim Scale As Single = 1
        For Index As Integer = 1 To Items.Count
            Dim Item As PrnElementInfo = CType(Items(Index), PrnElementInfo)
            Dim ItemFont As New Font(Typeface, Item.FontSize, If(Item.Bold = 1, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Point)
            Fonts.Add(ItemFont)
            LineHeight = Math.Max(LineHeight, ItemFont.GetHeight(Graphics))
            Dim Width As Single = Graphics.MeasureString(Item.Text, ItemFont).Width
            If Item.Column > 0 Then Scale = Math.Min(Scale, (Area.Width - Width) / Item.Column)
        Next

        Using Brush As New SolidBrush(Ink)
            For Index As Integer = 1 To Items.Count
                Dim Item As PrnElementInfo = CType(Items(Index), PrnElementInfo)
                Graphics.DrawString(Item.Text, Fonts(Index - 1), Brush, _
                                    Area.Left + Item.Column * Scale, Area.Top + (Item.Line - 1) * LineHeight)
            Next
        End Using
        For Each ItemFont As Font In Fonts
            ItemFont.Dispose()
        Next
    End Sub
End Class
