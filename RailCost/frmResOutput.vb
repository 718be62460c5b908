''' <summary>
''' Lets the user build a list of output items from three source lists (mandatory, detailed and cost
''' lines), pick data-file and/or report output, and save the choices as one comma-separated
''' setting. Each row in lstOutput has a matching address string in ControlLoc at the same index,
''' made of a one-letter source prefix plus the row's index in that source list. The add, remove and
''' restore paths all keep that pairing in step, and they colour the source row blue while it is
''' chosen. On accept the addresses are joined and written back through FileSettings; on start they
''' are read back to rebuild the list.
''' </summary>
Public Class frmResOutput
    Private FileSettings As FileCon.clsAppSettings
    ''' <summary>
    ''' Parallel to lstOutput.Items: entry i is the address, such as "M2" or "C0", of output row i,
    ''' so every add or remove on one must be matched on the other.
    ''' </summary>
    Private ControlLoc As New ArrayList
    ''' <summary>
    ''' Used both as the settings store name and as the section name for every read and write.
    ''' </summary>
    Private FileControlName As String = "MoveCost"

    Private clsTable As clsPrtControl
    Private UserChoices As clsMoveDef

    ''' <summary>
    ''' Marks a source row that already has a copy in lstOutput; NormalLine restores it when that
    ''' copy is removed.
    ''' </summary>
    Private HighlightLine As System.Drawing.Color = Color.Blue
    Private NormalLine As System.Drawing.Color = SystemColors.ControlText

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' FileSettings and clsTable must exist before InitializeProcessing runs, because it reads
        ' the saved setting and the cost table.
        FileSettings = New FileCon.clsAppSettings(FileControlName)
        clsTable = New clsPrtControl()

        'Add any initialization after the InitializeComponent() call

        If Not InitializeProcessing() Then
            Close()
        End If

    End Sub

#End Region

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Dim i As Integer
        Dim OutputItem As New System.Text.StringBuilder(100)
        Dim OutputIndex As Integer
        Dim Up As Integer

        ' Flags come first, then the addresses, e.g. data file by column with rows "M0" and "C3"
        ' gives "PFile,PColumn,M0,C3"; only the addresses get separators, and the trailing comma
        ' after a flag is what joins it to them.
        If ckDataFile.Checked Then
            OutputItem.Append("PFile,")
            If rdoColumn.Checked Then OutputItem.Append("PColumn,")
            If rdoLine.Checked Then OutputItem.Append("PLine,")
        End If

        If ckReport.Checked Then OutputItem.Append("PReport,")

        ' With no output rows the stored value is "None", even if a check box is set, so the flags
        ' are not kept in that case.
        If lstOutput.Items.Count > 0 Then
            Up = lstOutput.Items.Count - 1
            For i = 0 To Up
                ' Index equals i here, so OutputValue reads ControlLoc in the same order the rows
                ' appear.
                OutputIndex = lstOutput.Items(i).Index
                OutputItem.Append(OutputValue(OutputIndex))
                If i < Up Then OutputItem.Append(",")
            Next

            FileSettings.SaveSettingStr(FileControlName, "User Defined Output Attributes", OutputItem.ToString)
        Else
            FileSettings.SaveSettingStr(FileControlName, "User Defined Output Attributes", "None")
        End If
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim i, j, t As Integer

        ' Only the list on the currently shown tab is read; tab 0 is mandatory, 1 detailed, 2
        ' cost. Each selected row is cloned so the source row stays in place and can be recoloured
        ' later.
        If tblParameters.SelectedIndex = 0 Then
            If lstMandatory.SelectedItems.Count > 0 Then
                j = lstMandatory.SelectedItems.Count - 1
                For i = 0 To j
                    t = lstMandatory.SelectedItems(i).Index
                    lstOutput.Items.Add(lstMandatory.Items(t).Clone)
                    ' The address is added in the same step as the row, keeping ControlLoc and
                    ' lstOutput the same length.
                    ControlLoc.Add(OutputAddress("M", t))
                    lstMandatory.Items(t).ForeColor = HighlightLine
                Next
            End If
        End If

        If tblParameters.SelectedIndex = 1 Then
            If lstDetailed.SelectedItems.Count > 0 Then
                j = lstDetailed.SelectedItems.Count - 1
                For i = 0 To j
                    t = lstDetailed.SelectedItems(i).Index
                    ControlLoc.Add(OutputAddress("D", t))
                    lstOutput.Items.Add(lstDetailed.Items(t).Clone)
                    lstDetailed.Items(t).ForeColor = HighlightLine
                Next
            End If
        End If

        If tblParameters.SelectedIndex = 2 Then
            If lstCost.SelectedItems.Count > 0 Then
                j = lstCost.SelectedItems.Count - 1
                For i = 0 To j
                    t = lstCost.SelectedItems(i).Index
                    ControlLoc.Add(OutputAddress("C", t))
                    lstOutput.Items.Add(lstCost.Items(t).Clone)
                    lstCost.Items(t).ForeColor = HighlightLine
                Next
            End If
        End If

        btnRemove.Enabled = True
        btnRemoveAll.Enabled = True
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim i, j, u, p As Integer
        Dim PrefixStr As String

        If lstOutput.SelectedItems.Count > 0 Then
            j = lstOutput.SelectedItems.Count - 1
            ' Walks the selection from last to first; selected items come in ascending index
            ' order, so removing higher rows first leaves the lower indices still valid in both
            ' lstOutput and ControlLoc.
            For i = j To 0 Step -1
                u = lstOutput.SelectedItems(i).Index
                ' The address is read before the row and its ControlLoc entry are removed, since
                ' both lookups use index u.
                PrefixStr = OutputPrefix(u)
                If PrefixStr = "M" Then
                    p = OutputNumber(u)
                    lstMandatory.Items(p).ForeColor = NormalLine
                End If
                If PrefixStr = "D" Then
                    p = OutputNumber(u)
                    lstDetailed.Items(p).ForeColor = NormalLine
                End If
                If PrefixStr = "C" Then
                    p = OutputNumber(u)
                    lstCost.Items(p).ForeColor = NormalLine
                End If
                lstOutput.SelectedItems(i).Remove()
                ControlLoc.RemoveAt(u)
            Next
        End If
    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        Dim i, t, p, u As Integer
        Dim PrefixStr As String

        ' First pass only restores source colours; rows are removed afterwards so the indices used
        ' for the ControlLoc lookups do not shift mid-loop.
        u = lstOutput.Items.Count - 1
        For i = 0 To u
            t = lstOutput.Items(i).Index
            PrefixStr = OutputPrefix(t)
            If PrefixStr = "M" Then
                p = OutputNumber(t)
                lstMandatory.Items(p).ForeColor = SystemColors.ControlText
            End If
            If PrefixStr = "D" Then
                p = OutputNumber(t)
                lstDetailed.Items(p).ForeColor = SystemColors.ControlText
            End If
            If PrefixStr = "C" Then
                p = OutputNumber(t)
                lstCost.Items(p).ForeColor = SystemColors.ControlText
            End If
        Next

        p = lstOutput.Items.Count - 1
        ' The loop bound is fixed on entry, so removing from the end p times empties the list.
        For i = 0 To lstOutput.Items.Count - 1
            lstOutput.Items(p).Remove()
            p = p - 1
        Next

        ' Cleared together with lstOutput so the pairing starts empty again.
        ControlLoc = New ArrayList
    End Sub

    Private Sub ckDataFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckDataFile.CheckedChanged
        ' The two check boxes exclude each other: checking this one unchecks ckReport, whose own
        ' handler then runs. Unchecking leaves the other controls enabled.
        If ckDataFile.Checked Then
            rdoLine.Enabled = True
            rdoColumn.Enabled = True
            EnableControls(True)
            ckReport.Checked = False
        Else
            rdoLine.Enabled = False
            rdoColumn.Enabled = False
        End If
    End Sub

    Private Sub ckReport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckReport.CheckedChanged
        ' Runs EnableControls(True) on both check and uncheck.
        If ckReport.Checked Then ckDataFile.Checked = False
        EnableControls(True)
    End Sub

    Private Function InitializeProcessing() As Boolean
        Dim i, j, t, Up As Integer
        Dim Mandatory As New ArrayList
        Dim Detailed As New ArrayList
        Dim PrefixStr, CostText As String
        Dim Support As New clsSupport
        Dim WidthTotal As Integer
        Dim WidthLine, WidthTitle As Integer
        Dim ListItem As ListViewItem
        Dim ControlItems() As String

        WidthTotal = tblParameters.Size.Width
        ' The cost list splits the panel width 80/20 between title and line number, e.g. 500 gives
        ' 400 and 100 after conversion to Integer.
        WidthTitle = WidthTotal * 0.8
        WidthLine = WidthTotal * 0.2

        lstMandatory.Columns.Add("Mandatory Parameter", WidthTotal, HorizontalAlignment.Left)
        lstDetailed.Columns.Add("Detailed Parameter", WidthTotal, HorizontalAlignment.Left)
        lstCost.Columns.Add("Title", WidthTitle, HorizontalAlignment.Left)
        lstCost.Columns.Add("Line", WidthLine, HorizontalAlignment.Left)
        lstOutput.Columns.Add("Output Choice", WidthTotal, HorizontalAlignment.Left)

        ' Mandatory and Detailed are kept after filling because restored "M" and "D" entries add
        ' items from them by index.
        Support.FillMandatory(Mandatory)

        With lstMandatory
            .BeginUpdate()
            Up = Mandatory.Count - 1
            For j = 0 To Up
                .Items.Add(Mandatory(j))
            Next
            .EndUpdate()
        End With

        Support.FillDetailed(Detailed)

        With lstDetailed
            .BeginUpdate()
            Up = Detailed.Count - 1
            For j = 0 To Up
                .Items.Add(Detailed(j))
            Next
            .EndUpdate()
        End With

        i = clsTable.NumberofDetailValues
        With lstCost
            .BeginUpdate()
            ' This fixed row is always at index 0, so its address is "C0"; table rows follow only
            ' where LineIndex(j) is above zero, so later cost indices count added rows, not j.
            ListItem = New ListViewItem("Total Variable Cost Less Loss & Damage")
            ListItem.SubItems.Add(" 696")
            .Items.Add(ListItem)
            For j = 1 To i
                If clsTable.LineIndex(j) > 0 Then
                    ListItem = New ListViewItem(clsTable.ReportText(j))
                    ListItem.SubItems.Add(clsTable.OutputLineNum(j))
                    .Items.Add(ListItem)
                End If
            Next
            .EndUpdate()
        End With

        'Configure output from file if any do exist.
        CostText = FileSettings.GetSettingStr(FileControlName, "User Defined Output Attributes", "None")

        ' Restore relies on all three source lists already being filled, since each address
        ' indexes into them. Setting the check boxes fires their CheckedChanged handlers during
        ' this loop.
        If CostText <> "None" Then
            With lstOutput
                .BeginUpdate()
                ControlItems = CostText.Split(",")
                Up = ControlItems.GetUpperBound(0)
                For j = 0 To Up
                    CostText = ControlItems(j)
                    If CostText = "PFile" Then ckDataFile.Checked = True
                    If CostText = "PReport" Then ckReport.Checked = True
                    If CostText = "PColumn" Then rdoColumn.Checked = True
                    If CostText = "PLine" Then rdoLine.Checked = True
                    ' Flag entries such as "PFile" give prefix "P", which matches no branch, so
                    ' they only set the check boxes and radio buttons above.
                    PrefixStr = OutputPrefix(CostText)
                    If PrefixStr = "M" Then
                        t = OutputNumber(CostText)
                        lstMandatory.Items(t).ForeColor = HighlightLine
                        .Items.Add(Mandatory(t))
                        ControlLoc.Add(CostText)
                    End If
                    If PrefixStr = "D" Then
                        t = OutputNumber(CostText)
                        lstDetailed.Items(t).ForeColor = HighlightLine
                        .Items.Add(Detailed(t))
                        ControlLoc.Add(CostText)
                    End If
                    If PrefixStr = "C" Then
                        t = OutputNumber(CostText)
                        .Items.Add(lstCost.Items(t).Clone)
                        lstCost.Items(t).ForeColor = HighlightLine
                        ControlLoc.Add(CostText)
                    End If
                Next
                .EndUpdate()
            End With
        End If

        ' Either output type turns on the selection controls; with neither, the lists stay
        ' disabled and lstMandatory is hidden until a box is checked.
        If ckDataFile.Checked Or ckReport.Checked Then
            EnableControls(True)
            btnRemove.Enabled = True
            btnRemoveAll.Enabled = True
        Else
            EnableControls(False)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Besides enabling controls, this shows or hides lstMandatory with the same flag and always
    ''' resets lstOutput's background.
    ''' </summary>
    Private Sub EnableControls(ByVal Status As Boolean)
        tblParameters.Enabled = Status
        btnAdd.Enabled = Status
        btnAccept.Enabled = Status
        lstOutput.Enabled = Status
        lstMandatory.Visible = Status
        lstOutput.BackColor = SystemColors.Window
    End Sub

    ''' <summary>
    ''' Builds the address stored in ControlLoc, e.g. ("D", 3) gives "D3".
    ''' </summary>
    Private Function OutputAddress(ByVal Prefix As String, ByVal Index As Integer) As String
        Dim TextValue As String = Prefix & Index.ToString

        Return TextValue
    End Function

    ''' <summary>
    ''' Looks up the prefix of the address at output row Index, so Index must be within ControlLoc.
    ''' </summary>
    Private Function OutputPrefix(ByVal Index As Integer) As String
        Dim TextValue As String

        TextValue = ControlLoc(Index)

        Return TextValue.Substring(0, 1)
    End Function

    Private Function OutputPrefix(ByVal Value As String) As String
        Return Value.Substring(0, 1)
    End Function

    ''' <summary>
    ''' Parses everything after the prefix, e.g. "C12" gives 12; a non-numeric remainder makes CInt
    ''' throw here, unlike the String overload.
    ''' </summary>
    Private Function OutputNumber(ByVal Index As Integer) As Integer
        Dim Temp As String
        Dim TempLen As Integer

        Temp = CStr(ControlLoc.Item(Index))
        TempLen = Temp.Length

        Return CInt(Temp.Substring(1, TempLen - 1))

    End Function

    ''' <summary>
    ''' String form used on saved entries; a remainder that CInt cannot convert, such as "File" from
    ''' "PFile", yields 0.
    ''' </summary>
    Private Function OutputNumber(ByVal Value As String) As Integer
        Dim TempLen As Integer
        Dim Num As Integer

        TempLen = Value.Length
        Try
            Num = CInt(Value.Substring(1, TempLen - 1))
        Catch
            Num = 0
        End Try

        Return Num
    End Function

    ''' <summary>
    ''' Returns the stored address for output row Index as written to the setting.
    ''' </summary>
    Private Function OutputValue(ByVal Index As Integer) As String
        Dim Temp As String

        Temp = CStr(ControlLoc(Index))

        Return Temp
    End Function
End Class
