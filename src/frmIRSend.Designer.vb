<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIRSend
    Inherits DevComponents.DotNetBar.OfficeForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim FlatFocusIndicatorRenderer1 As FarPoint.Win.Spread.FlatFocusIndicatorRenderer = New FarPoint.Win.Spread.FlatFocusIndicatorRenderer()
        Dim FlatScrollBarRenderer2 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim FlatScrollBarRenderer1 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIRSend))
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.btnConnect = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.sprSend = New FarPoint.Win.Spread.FpSpread()
        Me.sprSend_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.webBr = New System.Windows.Forms.WebBrowser()
        Me.lbSub = New DevComponents.DotNetBar.LabelX()
        Me.PanelEx1.SuspendLayout()
        CType(Me.sprSend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprSend_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.PanelEx1.Controls.Add(Me.lbSub)
        Me.PanelEx1.Controls.Add(Me.btnConnect)
        Me.PanelEx1.Controls.Add(Me.btnExit)
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(1055, 39)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'btnConnect
        '
        Me.btnConnect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConnect.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnConnect.Location = New System.Drawing.Point(897, 3)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnConnect.Size = New System.Drawing.Size(75, 33)
        Me.btnConnect.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.btnConnect.Symbol = ChrW(&HF01A)
        Me.btnConnect.SymbolSize = 15.0!
        Me.btnConnect.TabIndex = 0
        Me.btnConnect.Text = "전송"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Location = New System.Drawing.Point(975, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnExit.Size = New System.Drawing.Size(75, 33)
        Me.btnExit.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.btnExit.Symbol = ChrW(&HF011)
        Me.btnExit.SymbolSize = 15.0!
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "종료"
        '
        'sprSend
        '
        Me.sprSend.AccessibleDescription = "sprSend, Sheet1, Row 0, Column 0, "
        Me.sprSend.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.sprSend.Dock = System.Windows.Forms.DockStyle.Top
        Me.sprSend.FocusRenderer = FlatFocusIndicatorRenderer1
        Me.sprSend.HorizontalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.sprSend.HorizontalScrollBar.Name = ""
        FlatScrollBarRenderer2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sprSend.HorizontalScrollBar.Renderer = FlatScrollBarRenderer2
        Me.sprSend.HorizontalScrollBar.TabIndex = 13
        Me.sprSend.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.sprSend.Location = New System.Drawing.Point(0, 39)
        Me.sprSend.Name = "sprSend"
        Me.sprSend.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sprSend_Sheet1})
        Me.sprSend.Size = New System.Drawing.Size(1055, 179)
        Me.sprSend.Skin = FarPoint.Win.Spread.DefaultSpreadSkins.Office2016White
        Me.sprSend.TabIndex = 1
        Me.sprSend.VerticalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.sprSend.VerticalScrollBar.Name = ""
        FlatScrollBarRenderer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sprSend.VerticalScrollBar.Renderer = FlatScrollBarRenderer1
        Me.sprSend.VerticalScrollBar.TabIndex = 14
        '
        'sprSend_Sheet1
        '
        Me.sprSend_Sheet1.Reset()
        Me.sprSend_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.sprSend_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sprSend_Sheet1.ColumnCount = 10
        Me.sprSend_Sheet1.RowCount = 1
        Me.sprSend_Sheet1.ColumnFooter.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprSend_Sheet1.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprSend_Sheet1.ColumnFooter.DefaultStyle.Parent = "ColumnFooterFlatOffice2016White"
        Me.sprSend_Sheet1.ColumnFooter.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprSend_Sheet1.ColumnFooterSheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprSend_Sheet1.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprSend_Sheet1.ColumnFooterSheetCornerStyle.Parent = "CornerFooterFlatOffice2016White"
        Me.sprSend_Sheet1.ColumnFooterSheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprSend_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "C"
        Me.sprSend_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "접종일자"
        Me.sprSend_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "차트번호"
        Me.sprSend_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "수진자명"
        Me.sprSend_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "수진자주민번호"
        Me.sprSend_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "쌍둥이"
        Me.sprSend_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "접종명"
        Me.sprSend_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "백신명"
        Me.sprSend_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "보호자명"
        Me.sprSend_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "보호자주민번호"
        Me.sprSend_Sheet1.ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprSend_Sheet1.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprSend_Sheet1.ColumnHeader.DefaultStyle.Parent = "ColumnHeaderFlatOffice2016White"
        Me.sprSend_Sheet1.ColumnHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprSend_Sheet1.ColumnHeader.Rows.Get(0).Height = 30.0!
        Me.sprSend_Sheet1.Columns.Get(0).CellType = CheckBoxCellType1
        Me.sprSend_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(0).Label = "C"
        Me.sprSend_Sheet1.Columns.Get(0).Locked = True
        Me.sprSend_Sheet1.Columns.Get(0).Tag = "C"
        Me.sprSend_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(0).Width = 20.0!
        Me.sprSend_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(1).Label = "접종일자"
        Me.sprSend_Sheet1.Columns.Get(1).Locked = True
        Me.sprSend_Sheet1.Columns.Get(1).Tag = "접종일자"
        Me.sprSend_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(1).Width = 90.0!
        Me.sprSend_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(2).Label = "차트번호"
        Me.sprSend_Sheet1.Columns.Get(2).Locked = True
        Me.sprSend_Sheet1.Columns.Get(2).Tag = "차트번호"
        Me.sprSend_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(2).Width = 90.0!
        Me.sprSend_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(3).Label = "수진자명"
        Me.sprSend_Sheet1.Columns.Get(3).Locked = True
        Me.sprSend_Sheet1.Columns.Get(3).Tag = "수진자명"
        Me.sprSend_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(3).Width = 75.0!
        Me.sprSend_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(4).Label = "수진자주민번호"
        Me.sprSend_Sheet1.Columns.Get(4).Locked = True
        Me.sprSend_Sheet1.Columns.Get(4).Tag = "수진자주민번호"
        Me.sprSend_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(4).Width = 150.0!
        Me.sprSend_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(5).Label = "쌍둥이"
        Me.sprSend_Sheet1.Columns.Get(5).Locked = True
        Me.sprSend_Sheet1.Columns.Get(5).Tag = "쌍둥이"
        Me.sprSend_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(6).Label = "접종명"
        Me.sprSend_Sheet1.Columns.Get(6).Locked = True
        Me.sprSend_Sheet1.Columns.Get(6).Tag = "접종명"
        Me.sprSend_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(6).Width = 110.0!
        Me.sprSend_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(7).Label = "백신명"
        Me.sprSend_Sheet1.Columns.Get(7).Locked = True
        Me.sprSend_Sheet1.Columns.Get(7).Tag = "백신명"
        Me.sprSend_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(7).Width = 180.0!
        Me.sprSend_Sheet1.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(8).Label = "보호자명"
        Me.sprSend_Sheet1.Columns.Get(8).Locked = True
        Me.sprSend_Sheet1.Columns.Get(8).Tag = "보호자명"
        Me.sprSend_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(8).Width = 75.0!
        Me.sprSend_Sheet1.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(9).Label = "보호자주민번호"
        Me.sprSend_Sheet1.Columns.Get(9).Locked = True
        Me.sprSend_Sheet1.Columns.Get(9).Tag = "보호자주민번호"
        Me.sprSend_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.sprSend_Sheet1.Columns.Get(9).Width = 150.0!
        Me.sprSend_Sheet1.FilterBar.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprSend_Sheet1.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprSend_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarFlatOffice2016White"
        Me.sprSend_Sheet1.FilterBar.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprSend_Sheet1.FilterBarHeaderStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprSend_Sheet1.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprSend_Sheet1.FilterBarHeaderStyle.Parent = "FilterBarHeaderFlatOffice2016White"
        Me.sprSend_Sheet1.FilterBarHeaderStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprSend_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.sprSend_Sheet1.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprSend_Sheet1.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprSend_Sheet1.RowHeader.DefaultStyle.Parent = "RowHeaderFlatOffice2016White"
        Me.sprSend_Sheet1.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprSend_Sheet1.SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.sprSend_Sheet1.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.sprSend_Sheet1.SheetCornerStyle.Parent = "CornerHeaderFlatOffice2016White"
        Me.sprSend_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.sprSend_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 218)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(1055, 3)
        Me.Splitter1.TabIndex = 0
        Me.Splitter1.TabStop = False
        '
        'webBr
        '
        Me.webBr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webBr.Location = New System.Drawing.Point(0, 221)
        Me.webBr.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webBr.Name = "webBr"
        Me.webBr.Size = New System.Drawing.Size(1055, 502)
        Me.webBr.TabIndex = 2
        '
        'lbSub
        '
        '
        '
        '
        Me.lbSub.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lbSub.Location = New System.Drawing.Point(12, 10)
        Me.lbSub.Name = "lbSub"
        Me.lbSub.Size = New System.Drawing.Size(75, 23)
        Me.lbSub.TabIndex = 1
        '
        'frmIRSend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1055, 723)
        Me.Controls.Add(Me.webBr)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.sprSend)
        Me.Controls.Add(Me.PanelEx1)
        Me.DoubleBuffered = True
        Me.EnableGlass = False
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmIRSend"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "일괄전송"
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.sprSend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprSend_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents sprSend As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sprSend_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnConnect As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents webBr As System.Windows.Forms.WebBrowser
    Friend WithEvents lbSub As DevComponents.DotNetBar.LabelX
End Class
