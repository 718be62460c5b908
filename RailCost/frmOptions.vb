' Options dialog that edits the move settings shared with the parent form and stores them under
' FileControlName through clsAppSettings. Initialize fills the combo boxes from clsSupport lists
' and stored indices, the check box from the stored jurisdiction flag, and the text boxes from
' UserChoices. Each Validated handler parses its box and writes positive values straight into
' UserChoices, marking Changes. Accept copies the check box into UserChoices and saves everything
' only when Changes is set, and both buttons leave through ExitOptions.
Imports FileCon

Partial Public Class frmOptions

    Private frmParent As Form
    Private UserChoices As clsMoveDef
    Private Filesettings As clsAppSettings
    Private FileControlName As String

    Public Sub New(ByRef Parent As frmMandatoryInputs)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        frmParent = Parent
        ' The form edits this UserChoices object that the parent supplies rather than keeping its
        ' own copy.
        UserChoices = Parent.UserChoices
        FileControlName = Parent.FileControlName
        Filesettings = New clsAppSettings(FileControlName)

        'Add any initialization after the InitializeComponent() call
        Initialize()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The boxes are shown again as they opened, so an edit that closing validates changes
        ' nothing.
        Initialize()
        ExitOptions()
    End Sub

    Private Sub Initialize()
        Dim indice As Integer
        Dim SupportData As New clsSupport()
        Dim Freight As New ArrayList()
        Dim Commodity As New ArrayList()
        SupportData.FillFtCar(Freight)
        SupportData.FillComm(Commodity)
        cboFtCar.DataSource = Freight
        ' When no setting is stored, default indices 6 and 9 are used, so each list must have at
        ' least that many entries or setting SelectedIndex fails.
        cboFtCar.SelectedIndex = Filesettings.GetSettingInt(FileControlName, "FtCarIndex", 6)
        cboComm.DataSource = Commodity
        cboComm.SelectedIndex = Filesettings.GetSettingInt(FileControlName, "CommodityIndex", 9)
        ' Only a stored value of 1 ticks the box, and any other number, such as 0 or 2, leaves it
        ' clear.
        indice = Filesettings.GetSettingInt(FileControlName, "Jurisdictional Calculation", 1)
        If indice = 1 Then
            Me.chkResidual.Checked = True
        Else
            Me.chkResidual.Checked = False
        End If
        txtFtCars.Text = UserChoices.UnitTrainFreightCarRangeLow.ToString
        txtMaxDist.Text = UserChoices.MaximumNumberOfMiles.ToString
        txtTperC.Text = UserChoices.MaximumTonsPerCar.ToString
    End Sub

    ''' <summary>
    ''' Set by any combo box, or by a text box whose value passes validation, and never cleared
    ''' while the form is open.
    ''' </summary>
    Dim Changes As Boolean = False
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Dim indice As Integer = 0
        If chkResidual.Checked Then
            indice = 1
            UserChoices.JurisdictionalCharges = True
        Else
            UserChoices.JurisdictionalCharges = False
        End If
        ' Toggling only the check box does not set Changes, so the new flag reaches UserChoices
        ' but is not saved.
        If Changes Then
            Filesettings.SaveSettingInt(FileControlName, "Low Unit Train FtCars", UserChoices.UnitTrainFreightCarRangeLow)
            Filesettings.SaveSettingInt(FileControlName, "FtCarIndex", cboFtCar.SelectedIndex)
            Filesettings.SaveSettingInt(FileControlName, "CommodityIndex", cboComm.SelectedIndex)
            Filesettings.SaveSettingInt(FileControlName, "Maximum Allowable Distance", UserChoices.MaximumNumberOfMiles)
            Filesettings.SaveSettingInt(FileControlName, "Maximum Tons Per Car", UserChoices.MaximumTonsPerCar)
            Filesettings.SaveSettingInt(FileControlName, "Jurisdictional Calculation", indice)
        End If
        Me.ExitOptions()
    End Sub
    Private Sub ExitOptions()
        ' Both buttons close through here, so the parent is enabled again however the dialog ends.
        frmParent.Enabled = True
        Me.Close()
    End Sub

    Private Sub cboComm_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboComm.Validated
        Changes = True
    End Sub

    Private Sub cboFtCar_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFtCar.Validated
        Changes = True
    End Sub

    Private Sub txtFtCars_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFtCars.Validated
        Dim i As Integer
        Try
            ' A conversion failure, for example on "abc", becomes 0 and is rejected below, and
            ' CInt rounds decimals, so "3.6" becomes 4.
            i = CInt(txtFtCars.Text)
        Catch
            i = 0
        End Try
        If i > 0 Then
            Errprod.SetError(sender, "")
            UserChoices.UnitTrainFreightCarRangeLow = i
            Changes = True
        Else
            Errprod.SetError(sender, "You must enter a valid number of freight cars greater than 0")
        End If
    End Sub

    ''' <summary>
    ''' Same parse and check as the freight car box, applied to the maximum distance.
    ''' </summary>
    Private Sub txtMaxDist_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxDist.Validated
        Dim i As Integer
        Try
            i = CInt(txtMaxDist.Text)
        Catch
            i = 0
        End Try
        If i > 0 Then
            Errprod.SetError(sender, "")
            UserChoices.MaximumNumberOfMiles = i
            Changes = True
        Else
            Errprod.SetError(sender, "You must enter a valid number greater than 0")
        End If
    End Sub

    ''' <summary>
    ''' Same parse and check again, applied to the maximum tons per car.
    ''' </summary>
    Private Sub txtTperC_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTperC.Validated
        Dim i As Integer
        Try
            i = CInt(txtTperC.Text)
        Catch
            i = 0
        End Try
        If i > 0 Then
            Errprod.SetError(sender, "")
            UserChoices.MaximumTonsPerCar = i
            Changes = True
        Else
            Errprod.SetError(sender, "You must enter a valid number greater than 0")
        End If
    End Sub

End Class
