Imports System.Drawing.Printing
''' <summary>
''' The grid printer for loan statements: the plain grid printer, plus Footer under the last row
''' and Footer1 under it on the right, on a page of their own when they do not fit below the rows.
''' </summary>
Public Class clsLoanDataGridViewPrinter
    Inherits clsDataGridViewPrinter

    Private strFooter As String
    Private strFooter1 As String

    ''' <summary>
    ''' True while a job is between its pages; False before the first page and after the last.
    ''' </summary>
    Public ReadOnly Property ProContinue() As Boolean
        Get
            Return PageNumber <> 0
        End Get
    End Property

    ''' <summary>
    ''' The column bands of the job, rebuilt when a job starts.
    ''' </summary>
    Public Property ColumnPoints() As List(Of Integer())
        Get
            Return mColumnPoints
        End Get
        Set(ByVal value As List(Of Integer()))
            mColumnPoints = value
        End Set
    End Property

    Public Sub New(ByVal aDataGridView As DataGridView, ByVal aPrintDocument As PrintDocument, ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As Color, ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, ByVal aFooter As String, ByVal aFooter1 As String, ByVal PrintCurrentDateTime As Boolean, ByVal AllignMent As StringAlignment)
        MyBase.New(aDataGridView, aPrintDocument, CenterOnPage, WithTitle, aTitleText, aTitleColor, WithPaging, blnWithSubHead, StrSubHead, PrintCurrentDateTime, AllignMent, False)
        strFooter = aFooter
        strFooter1 = aFooter1
    End Sub

    ''' <summary>
    ''' Prints the footers 20 units below the last row, or asks for a new page when they would run
    ''' past the page limit (a page of their own always takes them).
    ''' </summary>
    Protected Overrides Function fnDrawEnd(ByVal g As Graphics, ByVal blnDraw As Boolean, ByVal blnOwnPage As Boolean) As Boolean
        Dim sngWidth As Single = PageWidth - LeftMargin - RightMargin
        Dim sngHt As Single = g.MeasureString(strFooter, TheSubHeadFont, CInt(sngWidth)).Height
        Dim sngHt1 As Single = g.MeasureString(strFooter1, TheSubHeadFont, CInt(sngWidth)).Height
        If CurrentY + 20 + sngHt + sngHt1 > fnPageLimit() And Not blnOwnPage Then Return True
        CurrentY += 20
        If blnDraw Then
            Dim sf As New StringFormat
            g.DrawString(strFooter, TheSubHeadFont, New SolidBrush(TheTitleColor), New RectangleF(LeftMargin, CurrentY, sngWidth, sngHt), sf)
            sf.Alignment = StringAlignment.Far
            g.DrawString(strFooter1, TheSubHeadFont, New SolidBrush(TheTitleColor), New RectangleF(LeftMargin, CurrentY + sngHt, sngWidth, sngHt1), sf)
        End If
        CurrentY += sngHt + sngHt1
        Return False
    End Function

End Class
