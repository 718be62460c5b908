Public Class frmBatchOptions
    Inherits System.Windows.Forms.Form
    Private frmParent As Form
    Private UserChoices As clsMoveDef 'pointer type
    Private Filesettings As FileCon.clsAppSettings
    Private FileControlName As String
    Private Changes As Boolean = False

    ''' <summary>
    ''' Parent.FileControlName must already be set. Every setting is read and saved under that name.
    ''' </summary>
    Public Sub New(ByRef Parent As frmBatchControl)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        frmParent = Parent
        FileControlName = Parent.FileControlName
        Filesettings = New FileCon.clsAppSettings(FileControlName)
        'Add any initialization after the InitializeComponent() call

        Initialize()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ExitOptions()
    End Sub

    Private Sub Initialize()
        Dim Intj As Integer 'a counter
        Dim tmpUtil As New clsSupport  'a temporary utility class

        'Dimension an arraylist to fill
        Dim TmpFT As New ArrayList 'temporary ft/car array
        Dim TmpCom As New ArrayList 'temporary commodity array

        tmpUtil.FillFtCar(TmpFT)
        tmpUtil.FillComm(TmpCom)

        'Get the program settings and set the form to the correct value
        Intj = Filesettings.GetSettingInt(FileControlName, "Jurisdictional Calculation", 1)

        ' Any stored value other than 1 clears the check box. The read default of 1 leaves it
        ' checked.
        If Intj = 1 Then
            chkResidual.Checked = True
        Else
            chkResidual.Checked = False
        End If
        ' The last argument of each GetSettingInt call is the value shown when no setting is
        ' returned.
        txtFtCars.Text = Filesettings.GetSettingInt(FileControlName, "Low Unit Train FtCars", 1).ToString
        txtMaxDist.Text = Filesettings.GetSettingInt(FileControlName, "Maximum Allowable Distance", 4000).ToString
        txtTperC.Text = Filesettings.GetSettingInt(FileControlName, "Maximum Tons Per Car", 200).ToString
        txtErrcnt.Text = Filesettings.GetSettingInt(FileControlName, "Batch Process Control File Errors Allowed", 0).ToString

    End Sub

    Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAccept.Click

        Dim Intc As Integer = 0 'temporary Calc choice
        Dim Intr As Integer 'temporary selection result

        ' The flag is stored as 1 when checked and 0 when not, the same encoding Initialize reads
        ' back.
        If chkResidual.Checked = True Then
            Intc = 1
        End If

        ' Changes is set only when one of the four text boxes passes validation. The settings are
        ' then written together, including the check box state; a box showing an error keeps its
        ' saved value.
        If Changes Then

            If Errprod.GetError(txtFtCars) = "" Then
                Intr = CInt(txtFtCars.Text)
                Filesettings.SaveSettingInt(FileControlName, "Low Unit Train FtCars", Intr)
            End If
            If Errprod.GetError(txtMaxDist) = "" Then
                Intr = CInt(txtMaxDist.Text)
                Filesettings.SaveSettingInt(FileControlName, "Maximum Allowable Distance", Intr)
            End If
            If Errprod.GetError(txtTperC) = "" Then
                Intr = CInt(txtTperC.Text)
                Filesettings.SaveSettingInt(FileControlName, "Maximum Tons Per Car", Intr)
            End If
            'save the Jurisdictional Calculation
            Filesettings.SaveSettingInt(FileControlName, "Jurisdictional Calculation", Intc)
            If Errprod.GetError(txtErrcnt) = "" Then
                Intr = CInt(txtErrcnt.Text)
                Filesettings.SaveSettingInt(FileControlName, "Batch Process Control File Errors Allowed", Intr)
            End If
        End If

        'Make the option form disappear and give control back to the main form
        ExitOptions()
    End Sub

    ''' <summary>
    ''' Accept and Cancel both end here, so the parent form is re-enabled on either path.
    ''' </summary>
    Private Sub ExitOptions()
        'This makes the main form visible
        frmParent.Enabled = True
        'Sub makes the this window not visible
        Me.Close()

    End Sub

    Private Sub txtFtCars_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFtCars.Validated
        Dim IntFtCars As Integer

        ' Text that is not a number fails the check below.
        Try
            IntFtCars = CInt(txtFtCars.Text)
        Catch
            IntFtCars = 0
        End Try
        If IntFtCars > 0 Then
            ' An empty message clears the error icon left by an earlier bad entry.
            Errprod.SetError(DirectCast(sender, Control), "")
            Changes = True
        Else
            Errprod.SetError(DirectCast(sender, Control), "You must enter a valid number of freight cars greater than 0")
            Exit Sub
        End If
    End Sub

    Private Sub txtMaxDist_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxDist.Validated
        Dim IntMaxDist As Integer

        Try
            IntMaxDist = CInt(txtMaxDist.Text)
        Catch
            IntMaxDist = 0
        End Try
        If IntMaxDist > 0 Then
            Errprod.SetError(DirectCast(sender, Control), "")
            Changes = True
        Else
            Errprod.SetError(DirectCast(sender, Control), "You must enter a valid number greater than 0")
            Exit Sub
        End If
    End Sub

    Private Sub txtTperC_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTperC.Validated
        Dim IntTperC As Integer

        Try
            IntTperC = CInt(txtTperC.Text)
        Catch
            IntTperC = 0
        End Try
        If IntTperC > 0 Then
            Errprod.SetError(DirectCast(sender, Control), "")
            Changes = True
        Else
            Errprod.SetError(DirectCast(sender, Control), "You must enter a valid number greater than 0")
            Exit Sub
        End If
    End Sub

    Private Sub txtErrcnt_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtErrcnt.Validated
        Dim Intcnt As Integer

        Try
            Intcnt = CInt(txtErrcnt.Text)
        Catch
            Intcnt = -1
        End Try
        ' Zero is accepted here, unlike the other three fields.
        If Intcnt >= 0 Then
            Errprod.SetError(DirectCast(sender, Control), "")
            Changes = True
        Else
            Errprod.SetError(DirectCast(sender, Control), "You must enter a valid number greater than 0")
            Exit Sub
        End If
    End Sub
End Class
