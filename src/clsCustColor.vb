''' <summary>
''' Shared colour scheme of the download and report windows (a module, so the forms may also name the
''' members unqualified). The values are the designers' own colours.
''' </summary>
Public Module clsCustColor

    ''' <summary>
    ''' These are Public, writable fields, so a change at run time reaches only windows and grids
    ''' that read them afterwards; controls already painted keep their old colours.
    ''' </summary>
    Public ActionHeaderBar_BackColor As System.Drawing.Color = System.Drawing.Color.SteelBlue
    Public ActionBar_BackColor As System.Drawing.Color = System.Drawing.Color.LightSlateGray
    Public ActionButton_ForeColor As System.Drawing.Color = System.Drawing.Color.WhiteSmoke
    Public ActionButton_BackColor As System.Drawing.Color = System.Drawing.Color.SteelBlue
    Public Label_ForeColor As System.Drawing.Color = System.Drawing.Color.WhiteSmoke
    ''' <summary>
    ''' Transparent back colours let the label show its parent's background instead of a fill of its
    ''' own.
    ''' </summary>
    Public Label_BackColor As System.Drawing.Color = System.Drawing.Color.Transparent
    Public Label_Download_ForeColor As System.Drawing.Color = System.Drawing.Color.WhiteSmoke
    Public Label_Download_BackColor As System.Drawing.Color = System.Drawing.Color.Transparent
    Public Link_ForeColor As System.Drawing.Color = System.Drawing.Color.WhiteSmoke
    Public Link_BackColor As System.Drawing.Color = System.Drawing.Color.Transparent
    ''' <summary>
    ''' Gray marks disabled links and Gold shows while a link is being clicked; normal and visited
    ''' links both stay WhiteSmoke, so visiting a link does not change its look.
    ''' </summary>
    Public Link_DisableLinkColor As System.Drawing.Color = System.Drawing.Color.Gray
    Public Link_ActiveColor As System.Drawing.Color = System.Drawing.Color.Gold
    Public Link_LinkColor As System.Drawing.Color = System.Drawing.Color.WhiteSmoke
    Public Link_VisitedLinkColor As System.Drawing.Color = System.Drawing.Color.WhiteSmoke
    Public ReplyText_ForeColor As System.Drawing.Color = System.Drawing.Color.Blue
    Public ReplyText_BackColor As System.Drawing.Color = System.Drawing.Color.Ivory
    Public cmbBox_foreColor As System.Drawing.Color = System.Drawing.Color.Black
    Public cmbBox_BackColor As System.Drawing.Color = System.Drawing.Color.White
    Public DownloadButton_ForeColor As System.Drawing.Color = System.Drawing.Color.WhiteSmoke
    Public DownloadButton_BackColor As System.Drawing.Color = System.Drawing.Color.SteelBlue
    Public Download_PictureBox_BackColor As System.Drawing.Color = System.Drawing.Color.Gold

    ''' <summary>
    ''' Gives every sheet of the grid the scheme's column-header and selection colours.
    ''' </summary>
    Public Sub SetGridSkin(ByVal Grid As FarPoint.Win.Spread.FpSpread)
        Dim i As Integer
        ' An empty Sheets collection makes the loop run zero times and leaves the grid unchanged.
        For i = 0 To Grid.Sheets.Count - 1
            With Grid.Sheets(i)
                ' Header colours come from the scheme's fields, so editing
                ' ActionHeaderBar_BackColor or Label_ForeColor also changes grids skinned later.
                .ColumnHeader.DefaultStyle.BackColor = ActionHeaderBar_BackColor
                .ColumnHeader.DefaultStyle.ForeColor = Label_ForeColor
                ' Selection colours are fixed here rather than read from the scheme, so changing
                ' the fields above leaves them as they are.
                .SelectionBackColor = System.Drawing.Color.CornflowerBlue
                .SelectionForeColor = System.Drawing.Color.White
            End With
        Next
    End Sub

End Module
