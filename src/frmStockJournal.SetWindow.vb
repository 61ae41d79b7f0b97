' Configures the stock journal form for the voucher type held in VchType and keeps its footer
' totals laid out. SetWindow fills the grid header row and decides which columns show, lock and
' take numeric input. It then points the shared column indexes Qty, Free, Rat and TaxInc at the
' right columns and hides footer controls that do not apply. Last it calls SetSum, sets the date
' range and finishes with NewEntry and GetWindow. SetSum takes footer label visibility from grid
' column visibility, so it must run after the columns are shown or hidden, and packs the visible
' labels left to right. grd_ComboClick reacts to choices in the item code and serial number combo
' lists, writing through the Qty index that SetWindow assigned.
Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Needs VchType and the G settings to be known before it runs. Any exception in the setup is
    ''' shown in a message box, and everything after the failing step is skipped, including NewEntry
    ''' and GetWindow.
    ''' </summary>
    Public Sub SetWindow()
        Try
            With grd
                ' Row 0 is the header row. Only these columns get a caption here; helper columns
                ' such as PInc, SInc, IId, BId and BCT get none and are hidden below.
                .Cell(0, SNo).Text = "SlNo"
                .Cell(0, BCo).Text = "BatchCode"
                .Cell(0, ICo).Text = "Item Code"
                .Cell(0, INa).Text = "Item Name"
                .Cell(0, SNr).Text = "Serial No"
                .Cell(0, MRP).Text = "MRP"
                .Cell(0, QtyIn).Text = "Qty IN"
                .Cell(0, QtyOut).Text = "Qty Out"
                .Cell(0, FreeIn).Text = "Free In"
                .Cell(0, FreeOut).Text = "Free Out"
                .Cell(0, PRate).Text = "P.Rate"
                .Cell(0, SRP).Text = "%"
                .Cell(0, SRat).Text = "S.Rate"
                .Cell(0, MEP).Text = "%"
                .Cell(0, GroAmt).Text = "Gross Amount"
                .Cell(0, DisPer).Text = "Dis(%)"
                .Cell(0, DisAmt).Text = "Discount"
                .Cell(0, EXD).Text = "Exp.Date"
                .Cell(0, Amt).Text = "Amount"
                .Cell(0, txbl).Text = "Taxable"
                .Cell(0, Ntxbl).Text = "Non Taxable"
                .Cell(0, CPer).Text = "CGST(%)"
                .Cell(0, CAmt).Text = "CGST Amt"
                .Cell(0, SPer).Text = "SGST(%)"
                .Cell(0, SAmt).Text = "SGST Amt"
                .Cell(0, IPer).Text = "IGST(%)"
                .Cell(0, IAmt).Text = "IGST Amt"
                .Cell(0, CSPer).Text = "Cess(%)"
                .Cell(0, CSAmt).Text = "Cess Amt"
                .Cell(0, FCPer).Text = "Flood Cess(%)"
                .Cell(0, FCAmt).Text = "F.Cess Amt"
                .Cell(0, TaxAmt).Text = "Tax Amount"
                .Cell(0, NetAmt).Text = "Net Amount"
                .Cell(0, HSN).Text = "HSN Code"
                .Cell(0, CCPer).Text = "CCess(%)"
                .Cell(0, CCAmt).Text = "CCess Amt"
                .Cell(0, SOH).Text = "SOH"
                .Cell(0, ItTp).Text = "ItemType"
                .Cell(0, AQt).Text = "Act.Qty"
                .Cell(0, Unt).Text = "Unit"
            End With
            With grd
                ' Sets a base state first: helper and optional columns are hidden. The voucher
                ' branch further down runs after this and overrides it for the columns it needs.
                .Column(QtyIn).Visible = False
                .Column(QtyOut).Visible = False
                .Column(FreeIn).Visible = False
                .Column(FreeOut).Visible = False
                .Column(PInc).Visible = False
                .Column(SInc).Visible = False
                .Column(IId).Visible = False
                .Column(BId).Visible = False
                .Column(BCT).Visible = False
                .Column(BCo).Visible = False
                .Column(Amt).Visible = False
                .Column(GroAmt).Visible = False
                .Column(Ntxbl).Visible = False
                .Column(CRat).Visible = False
                .Column(TaxAmt).Visible = False
                .Column(HSN).Visible = False
                .Column(CCPer).Visible = False
                .Column(CCAmt).Visible = False
                .Column(SRP).Visible = False
                .Column(MEP).Visible = False
                .Column(EXD).Visible = False
                .Column(Exp).Visible = False
                .Column(TPer).Visible = False
                .Column(Slb).Visible = False
                .Column(FCPer).Visible = False
                .Column(FCAmt).Visible = False

                ' Cess, serial number and item discount columns follow the global switches.
                ' OpeningStock and PhysicalStock later hide the cess and discount columns whatever
                ' the switches say.
                .Column(CSPer).Visible = GShowCess
                .Column(CSAmt).Visible = GShowCess
                .Column(SNr).Visible = GSerialNo
                .Column(SOH).Visible = False
                .Column(ItTp).Visible = False
                .Column(AQt).Visible = False
                .Column(DisPer).Visible = GItemDiscount
                .Column(DisAmt).Visible = GItemDiscount
                .Column(Unt).Visible = False

                ' Each return shows only its own stock direction. A purchase return takes stock
                ' out, so it shows QtyOut and hides S.Rate. A sales return brings stock in, so it
                ' shows QtyIn and hides P.Rate. Free quantity columns appear only when GFree is
                ' on.
                If VchType = "PurchaseReturn" Then
                    Me.Text = "Purchase Return"
                    .Column(QtyOut).Visible = True
                    .Column(FreeOut).Visible = GFree
                    .Column(SRat).Visible = False
                ElseIf VchType = "SalesReturn" Then
                    Me.Text = "Sales Return"
                    .Column(QtyIn).Visible = True
                    .Column(FreeIn).Visible = GFree
                    .Column(PRate).Visible = False
                ElseIf VchType = "OpeningStock" Then
                    Me.Text = "Opening Stock"
                    .Column(QtyIn).Visible = True
                    .Column(FreeIn).Visible = GFree
                    .Column(GroAmt).Visible = False
                    .Column(DisPer).Visible = False
                    .Column(DisAmt).Visible = False
                    .Column(Amt).Visible = True
                    .Column(txbl).Visible = False
                    .Column(Ntxbl).Visible = False
                    .Column(CPer).Visible = False
                    .Column(SPer).Visible = False
                    .Column(IPer).Visible = False
                    .Column(CSPer).Visible = False
                    .Column(CAmt).Visible = False
                    .Column(SAmt).Visible = False
                    .Column(IAmt).Visible = False
                    .Column(CSAmt).Visible = False
                    .Column(NetAmt).Visible = False
                ElseIf VchType = "PhysicalStock" Then
                    Me.Text = "Physical Stock Register"
                    .Column(GroAmt).Visible = False
                    .Column(DisPer).Visible = False
                    .Column(DisAmt).Visible = False
                    .Column(Amt).Visible = True
                    .Column(txbl).Visible = False
                    .Column(Ntxbl).Visible = False
                    .Column(CPer).Visible = False
                    .Column(SPer).Visible = False
                    .Column(IPer).Visible = False
                    .Column(CSPer).Visible = False
                    .Column(CAmt).Visible = False
                    .Column(SAmt).Visible = False
                    .Column(IAmt).Visible = False
                    .Column(CSAmt).Visible = False
                    .Column(NetAmt).Visible = False
                    .Column(SOH).Visible = True
                    .Column(AQt).Visible = True
                Else
                    Me.Text = VchType
                End If

                .Column(ICo).Width = 200 : .Column(INa).Width = 150 : .Column(BCo).Width = 150
                .Column(NetAmt).Width = 100
                .Column(IPer).Width = 60 : .Column(CPer).Width = 60 : .Column(SPer).Width = 60 : .Column(CSPer).Width = 60 : .Column(SRP).Width = 40 : .Column(MEP).Width = 40
                .Column(SNr).Width = 130
                .Column(Amt).Width = 100
                ' In bar code mode the BatchCode column is shown and item code cannot be typed.
                ' Otherwise item code becomes an autocomplete combo list unless AdvancedSearch is
                ' on, in which case it stays a plain cell. grd_ComboClick loads items from this
                ' combo.
                If BarCode Then
                    .Column(BCo).Visible = True
                    .Column(ICo).Locked = True
                Else
                    If AdvancedSearch = False Then
                        .Column(ICo).CellType = FlexCell.CellTypeEnum.ComboBox : .ComboBox(ICo).AutoComplete = True
                    End If
                End If
                ' Only return vouchers get an expiry date calendar (when GExpiry is set) and a
                ' serial number combo (when GSerialNo is set). In the single-line If for serial
                ' numbers, the colon keeps both the cell type and the autocomplete inside the
                ' condition.
                If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
                    If GExpiry Then : .Column(EXD).Visible = True : .Column(EXD).CellType = FlexCell.CellTypeEnum.Calendar : End If
                    If GSerialNo Then .Column(SNr).CellType = FlexCell.CellTypeEnum.ComboBox : .ComboBox(SNr).AutoComplete = True
                End If
                ' Item name and every derived amount, tax and stock-on-hand column are locked, so
                ' the user cannot edit them in the grid.
                .Column(INa).Locked = True

                .Column(GroAmt).Locked = True

                .Column(Amt).Locked = True
                .Column(txbl).Locked = True
                .Column(Ntxbl).Locked = True
                .Column(TaxAmt).Locked = True
                .Column(CPer).Locked = True
                .Column(CAmt).Locked = True
                .Column(SPer).Locked = True
                .Column(SAmt).Locked = True
                .Column(IPer).Locked = True
                .Column(IAmt).Locked = True
                .Column(CSPer).Locked = True
                .Column(CSAmt).Locked = True
                .Column(FCPer).Locked = True
                .Column(FCAmt).Locked = True
                .Column(TaxAmt).Locked = True
                .Column(NetAmt).Locked = True
                .Column(SOH).Locked = True
                ' Each numeric cell accepts at most 10
                ' characters. Quantity columns round to GQtyRound decimals, rates to GPriceRound,
                ' and percentages and discounts to 2.
                .Column(QtyIn).MaxLength = 10 : .Column(QtyIn).Mask = FlexCell.MaskEnum.Numeric2 : .Column(QtyIn).DecimalLength = GQtyRound
                .Column(QtyOut).MaxLength = 10 : .Column(QtyOut).Mask = FlexCell.MaskEnum.Numeric2 : .Column(QtyOut).DecimalLength = GQtyRound
                .Column(DisPer).MaxLength = 10 : .Column(DisPer).Mask = FlexCell.MaskEnum.Numeric2 : .Column(DisPer).DecimalLength = 2
                .Column(DisAmt).MaxLength = 10 : .Column(DisAmt).Mask = FlexCell.MaskEnum.Numeric2 : .Column(DisAmt).DecimalLength = 2
                .Column(FreeIn).MaxLength = 10 : .Column(FreeIn).Mask = FlexCell.MaskEnum.Numeric2 : .Column(FreeIn).DecimalLength = GQtyRound
                .Column(FreeOut).MaxLength = 10 : .Column(FreeOut).Mask = FlexCell.MaskEnum.Numeric2 : .Column(FreeOut).DecimalLength = GQtyRound
                .Column(PRate).MaxLength = 10 : .Column(PRate).Mask = FlexCell.MaskEnum.Numeric2 : .Column(PRate).DecimalLength = GPriceRound
                .Column(SRat).MaxLength = 10 : .Column(SRat).Mask = FlexCell.MaskEnum.Numeric2 : .Column(SRat).DecimalLength = GPriceRound
                .Column(SRP).MaxLength = 10 : .Column(SRP).Mask = FlexCell.MaskEnum.Numeric2 : .Column(SRP).DecimalLength = 2
                .Column(MEP).MaxLength = 10 : .Column(MEP).Mask = FlexCell.MaskEnum.Numeric2 : .Column(MEP).DecimalLength = 2
                ' Act.Qty gets the same quantity mask and rounding as QtyIn because it is the
                ' editable count shown in the PhysicalStock layout.
                .Column(AQt).MaxLength = 10 : .Column(AQt).Mask = FlexCell.MaskEnum.Numeric2 : .Column(AQt).DecimalLength = GQtyRound

                ' Every quantity, rate, amount and percentage column is right aligned so that
                ' digits line up; code and name columns keep the grid default.
                .Column(QtyIn).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(QtyOut).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(FreeIn).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(FreeOut).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(PRate).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SRat).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(MRP).Alignment = FlexCell.AlignmentEnum.RightCenter

                .Column(GroAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(txbl).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(Ntxbl).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(Amt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(DisPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(DisAmt).Alignment = FlexCell.AlignmentEnum.RightCenter

                .Column(CPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(IPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CSPer).Alignment = FlexCell.AlignmentEnum.RightCenter

                .Column(CAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(IAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CSAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(FCPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(FCAmt).Alignment = FlexCell.AlignmentEnum.RightCenter

                .Column(SRP).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(MEP).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(NetAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SOH).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(AQt).Alignment = FlexCell.AlignmentEnum.RightCenter
                ' Invoice-level discount boxes follow GInvoiceDiscount here, but OpeningStock and
                ' PhysicalStock hide them again below.
                txtInvDiscount.Visible = GInvoiceDiscount : txtInvDisPer.Visible = GInvoiceDiscount
                ' Qty, Free, Rat and TaxInc hold column indexes, not values. Later code such as
                ' grd_ComboClick writes to grd.Cell(row, Qty), so for a sales return that cell is
                ' in QtyIn. Sales returns are the only handled type that uses the sales rate and
                ' SInc.
                If VchType = "SalesReturn" Then
                    Free = FreeIn
                    Qty = QtyIn
                    Rat = SRat
                    lblParty.Text = "Customer :"
                    TaxInc = SInc
                    txtRInvNo.Visible = True : lblRInvNo.Visible = True

                End If
                ' Purchase returns point the quantity and free indexes at the outward columns, and
                ' use the purchase rate and PInc.
                If VchType = "PurchaseReturn" Then
                    Qty = QtyOut
                    Free = FreeOut
                    Rat = PRate
                    lblParty.Text = "Supplier :"
                    TaxInc = PInc
                End If

                ' Opening stock has no party, payment mode, tax type, bill type, discount, other
                ' expense, round off or non-taxable total, so those footer controls are hidden.
                ' The tax type is forced to its first entry, which throws into the outer Catch if
                ' the list is empty.
                If VchType = "OpeningStock" Then
                    Qty = QtyIn
                    Free = FreeIn
                    Rat = PRate
                    TaxInc = PInc
                    lblOtherExpense.Visible = False
                    txtOtherExpense.Visible = False
                    lblDiscount.Visible = False : txtDiscountPer.Visible = False : txtDiscount.Visible = False
                    txtInvDisPer.Visible = False : txtInvDiscount.Visible = False


                    lblRoundOff.Visible = False
                    txtRoundOff.Visible = False

                    lblNonTaxAmt1.Visible = False : lblNonTaxAmt.Visible = False

                    lblMOP.Visible = False
                    cboMOP.Visible = False
                    lblTaxType.Visible = False
                    cboTaxType.Visible = False
                    cboBillType.Visible = False
                    lblBillType.Visible = False
                    lblParty.Visible = False : txtParty.Visible = False
                    cboTaxType.SelectedIndex = 0
                    ' The rate auto-calculation button is made visible only in this branch of the
                    ' method.
                    btnRateAutoCal.Visible = True
                End If
                ' Physical stock maps to inward columns like opening stock and hides the same
                ' footer controls, but it leaves btnRateAutoCal untouched.
                If VchType = "PhysicalStock" Then
                    Qty = QtyIn
                    Free = FreeIn
                    Rat = PRate
                    TaxInc = PInc
                    lblOtherExpense.Visible = False
                    txtOtherExpense.Visible = False
                    lblDiscount.Visible = False : txtDiscountPer.Visible = False : txtDiscount.Visible = False
                    txtInvDisPer.Visible = False : txtInvDiscount.Visible = False


                    lblRoundOff.Visible = False
                    txtRoundOff.Visible = False

                    lblNonTaxAmt1.Visible = False : lblNonTaxAmt.Visible = False

                    lblMOP.Visible = False
                    cboMOP.Visible = False
                    lblTaxType.Visible = False
                    cboTaxType.Visible = False
                    cboBillType.Visible = False
                    lblBillType.Visible = False
                    lblParty.Visible = False : txtParty.Visible = False
                    cboTaxType.SelectedIndex = 0
                End If
                ' SetSum must come after all the visibility changes above, because it copies grid
                ' column visibility and lays out the labels that those changes left visible.
                SetSum()

                ' Bounds come from the financial year and the default date from LoginDate. Any
                ' failure here, such as LoginDate outside the range, is ignored, so NewEntry and
                ' GetWindow still run.
                Try
                    dtpDate.MinDate = FyStartDate
                    dtpDate.MaxDate = FyEndDate
                    dtpDate.Value = LoginDate
                Catch ex As Exception

                End Try
                ' NewEntry and GetWindow run last, once every column setting and the Qty, Free,
                ' Rat and TaxInc indexes are in place.
                NewEntry()
                GetWindow()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Each total is a value label plus a caption label whose name ends in 1. A pair is visible
    ''' only when its grid column is, and the visible pairs are then packed into a row.
    ''' </summary>
    Public Sub SetSum()
        ' For PhysicalStock the quantity labels keep whatever visibility they already had, because
        ' the grid's QtyIn column is hidden in that layout.
        If VchType <> "PhysicalStock" Then
            lblQtyIn.Visible = grd.Column(QtyIn).Visible : lblQtyIn1.Visible = grd.Column(QtyIn).Visible
            lblQtyOut.Visible = grd.Column(QtyOut).Visible : lblQtyOut1.Visible = grd.Column(QtyOut).Visible
        End If

        ' Tax total labels are reset to hidden on every call and shown again only for the two
        ' return types.
        lblTaxAmt.Visible = False : lblTaxAmt1.Visible = False
        If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then lblTaxAmt.Visible = True : lblTaxAmt1.Visible = True
        lblFreeIn.Visible = grd.Column(FreeIn).Visible : lblFreeIn1.Visible = grd.Column(FreeIn).Visible
        lblFreeOut.Visible = grd.Column(FreeOut).Visible : lblFreeOut1.Visible = grd.Column(FreeOut).Visible
        lblGrossAmt.Visible = grd.Column(GroAmt).Visible : lblGrossAmt1.Visible = grd.Column(GroAmt).Visible
        lblItemDiscount.Visible = grd.Column(DisAmt).Visible : lblItemDiscount1.Visible = grd.Column(DisAmt).Visible
        lblAmount.Visible = grd.Column(Amt).Visible : lblAmount1.Visible = grd.Column(Amt).Visible
        lblTaxableAmt.Visible = grd.Column(txbl).Visible : lblTaxableAmt1.Visible = grd.Column(txbl).Visible
        ' Non-taxable labels get no visibility here. They keep whatever was set elsewhere, for
        ' example hidden by SetWindow for OpeningStock and PhysicalStock. Their caption is raised
        ' in the z-order.
        lblNonTaxAmt1.BringToFront()
        lblNetAmt.Visible = grd.Column(NetAmt).Visible : lblNetAmt1.Visible = grd.Column(NetAmt).Visible

        ' Packing starts at x = 7 with a 1 pixel gap. The value labels sit at y = 13
        ' and the captions at y = 6. Each caption is centred over its value label. For example,
        ' with LeftPos 7, a value label 101 wide and a caption 40 wide, x = 7 + 50.5 - 20 = 37.5,
        ' which Point receives as 38 after Integer conversion. The next label then starts at 7 +
        ' 101 + 1 = 109.
        Dim LeftPos As Integer = 7
        Dim TopPos As Integer = 13
        Dim TopPos1 As Integer = 6
        ' The order of these blocks fixes the left-to-right order of the totals. A hidden pair
        ' takes no space, because LeftPos only advances inside a visible block.
        If lblQtyIn.Visible Then
            lblQtyIn.Location = New Point(LeftPos, TopPos)
            lblQtyIn1.Location = New Point(LeftPos + lblQtyIn.Width / 2 - lblQtyIn1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblQtyIn.Width + 1
        End If

        If lblQtyOut.Visible Then
            lblQtyOut.Location = New Point(LeftPos, TopPos)
            lblQtyOut1.Location = New Point(LeftPos + lblQtyOut.Width / 2 - lblQtyOut1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblQtyOut.Width + 1
        End If
        If lblFreeIn.Visible Then
            lblFreeIn.Location = New Point(LeftPos, TopPos)
            lblFreeIn1.Location = New Point(LeftPos + lblFreeIn.Width / 2 - lblFreeIn1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblFreeIn.Width + 1
        End If

        If lblFreeOut.Visible Then
            lblFreeOut.Location = New Point(LeftPos, TopPos)
            lblFreeOut1.Location = New Point(LeftPos + lblFreeOut.Width / 2 - lblFreeOut1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblFreeOut.Width + 1
        End If

        If lblGrossAmt.Visible Then
            lblGrossAmt.Location = New Point(LeftPos, TopPos)
            lblGrossAmt1.Location = New Point(LeftPos + lblGrossAmt.Width / 2 - lblGrossAmt1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblGrossAmt.Width + 1
        End If
        If lblItemDiscount.Visible Then
            lblItemDiscount.Location = New Point(LeftPos, TopPos)
            lblItemDiscount1.Location = New Point(LeftPos + lblItemDiscount.Width / 2 - lblItemDiscount1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblItemDiscount.Width + 1
        End If
        If lblAmount.Visible Then
            lblAmount.Location = New Point(LeftPos, TopPos)
            lblAmount1.Location = New Point(LeftPos + lblAmount.Width / 2 - lblAmount1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblAmount.Width + 1
        End If
        If lblTaxableAmt.Visible Then
            lblTaxableAmt.Location = New Point(LeftPos, TopPos)
            lblTaxableAmt1.Location = New Point(LeftPos + lblTaxableAmt.Width / 2 - lblTaxableAmt1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblTaxableAmt.Width + 1
        End If
        If lblNonTaxAmt.Visible Then
            lblNonTaxAmt.Location = New Point(LeftPos, TopPos)
            lblNonTaxAmt1.Location = New Point(LeftPos + lblNonTaxAmt.Width / 2 - lblNonTaxAmt1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblNonTaxAmt.Width + 1
        End If
        If lblTaxAmt.Visible Then
            lblTaxAmt.Location = New Point(LeftPos, TopPos)
            lblTaxAmt1.Location = New Point(LeftPos + lblTaxAmt.Width / 2 - lblTaxAmt1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblTaxAmt.Width + 1
        End If
        If lblNetAmt.Visible Then
            lblNetAmt.Location = New Point(LeftPos, TopPos)
            lblNetAmt1.Location = New Point(LeftPos + lblNetAmt.Width / 2 - lblNetAmt1.Width / 2, TopPos1)
            LeftPos = LeftPos + lblNetAmt.Width + 1
        End If
        ' The SOH pair always goes after the last visible total, with its caption at y 18.
        lblSOH.Location = New Point(LeftPos, TopPos)
        ' Unlike the other captions, the SOH caption is not centred; it sits 5 pixels right of the
        ' value label's left edge.
        lblSOH1.Location = New Point(LeftPos + 5, 18)
        ' Raised last so these captions are drawn above any label they overlap after the move.
        lblGrossAmt1.BringToFront()
        lblAmount1.BringToFront()
    End Sub
    ''' <summary>
    ''' Handles a selection made in a combo list cell of the grid. The column of the active cell
    ''' decides what the selection means.
    ''' </summary>
    Private Sub grd_ComboClick(Sender As Object, e As FlexCell.Grid.ComboClickEventArgs) Handles grd.ComboClick
        If grd.ActiveCell.Col = ICo Then
            Try
                ' Each item-code entry is a ValueDescriptionPair whose Value converts to the
                ' integer passed to ItemLoad. Any exception from the lookup, cast or conversion is
                ' ignored, and no item is loaded.
                Dim i As Integer = CInt(CType(grd.ComboBox(ICo).Items(grd.ComboBox(ICo).SelectedIndex), ValueDescriptionPair).Value)
                ItemLoad(i)
            Catch ex As Exception

            End Try
        End If
        If grd.ActiveCell.Col = SNr Then
            ' Picking a serial number sets the row's quantity to 1 in whichever column Qty points
            ' to: QtyIn for a sales return, QtyOut for a purchase return. It then moves focus to
            ' that cell and recalculates the row.
            grd.Cell(grd.ActiveCell.Row, Qty).Text = 1
            grd.Cell(grd.ActiveCell.Row, Qty).SetFocus()
            Calculation(grd.ActiveCell.Row)
        End If
    End Sub
End Class
