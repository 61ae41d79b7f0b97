Partial Public Class frmSales
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Public fields can be read and replaced from outside the assembly, while Friend ones stay
    ''' within it. Renaming or retyping a Public one can break outside callers.
    ''' </summary>
    Public WithEvents lblPrinter As System.Windows.Forms.Label
    ''' <summary>
    ''' Each field is declared WithEvents, so assigning a different control to it moves this class's
    ''' Handles-bound event handlers from the old control to the new one, and assigning Nothing
    ''' detaches them.
    ''' </summary>
    Public WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Public WithEvents lblCGSTAmt As System.Windows.Forms.Label
    Public WithEvents lblSGSTAmt As System.Windows.Forms.Label
    Public WithEvents lblIGSTAmt As System.Windows.Forms.Label
    Public WithEvents lblCessAmt As System.Windows.Forms.Label
    ''' <summary>
    ''' Assigning a new combo box to one of these fields only changes what the field refers to; the
    ''' assignment does not add that control to the form's Controls collection.
    ''' </summary>
    Public WithEvents cboState As System.Windows.Forms.ComboBox
    Public WithEvents cboBillType As System.Windows.Forms.ComboBox
    Public WithEvents cboPriceList As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Each field holds Nothing until an instance is assigned, so reading a member such as Text
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Public WithEvents lblBalance As System.Windows.Forms.Label
    Public WithEvents lblCash As System.Windows.Forms.Label
    Public WithEvents lblBankLedger As System.Windows.Forms.Label
    Public WithEvents lblCardAmount As System.Windows.Forms.Label
    Public WithEvents lblSupply As System.Windows.Forms.Label
    ''' <summary>
    ''' Renaming Label14 or Label5 also requires changing every reference and Handles clause that
    ''' names them.
    ''' </summary>
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents lblCurrBalance As System.Windows.Forms.Label
    Public WithEvents lblPrevBalance As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents cboCopy As System.Windows.Forms.ComboBox
    Public WithEvents txtPartyGSTIN As System.Windows.Forms.TextBox
    Public WithEvents txtAddress As System.Windows.Forms.TextBox
    Public WithEvents txtMobileNo As System.Windows.Forms.TextBox
    Public WithEvents txtDeliveryAddress As System.Windows.Forms.TextBox
    Public WithEvents lblPayMethod As System.Windows.Forms.Label
    Public WithEvents lblUPIAmount As System.Windows.Forms.Label
    Public WithEvents txtVehicleNo As System.Windows.Forms.TextBox
    Public WithEvents txtPlaceOfSupply As System.Windows.Forms.TextBox
    Public WithEvents lblQuickReceipt As System.Windows.Forms.Label
    Public WithEvents txtQuickReceipt As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A TextBox's Text is always a String, so code that reads txtInvDiscount or txtInvDisPer as a
    ''' number has to parse it and handle empty or non-numeric input.
    ''' </summary>
    Public WithEvents txtInvDiscount As System.Windows.Forms.TextBox
    Public WithEvents txtInvDisPer As System.Windows.Forms.TextBox
    Public WithEvents lblPartyDisPer As System.Windows.Forms.Label
    Public WithEvents txtParty As System.Windows.Forms.TextBox


End Class
