''' <summary>
''' Column header built in one call from caption, pixel width and alignment, plus an ascending flag
''' it stores.
''' </summary>
Public Class ColHeader
    Inherits System.Windows.Forms.ColumnHeader
    Public ascending As Boolean
    Sub New(ByVal text As String, ByVal width As Integer, ByVal align As HorizontalAlignment, ByVal asc As Boolean)
        Me.Text = text
        Me.Width = width
        Me.TextAlign = align
        Me.ascending = asc
    End Sub
End Class
