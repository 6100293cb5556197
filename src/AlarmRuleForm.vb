''' <summary>
''' Edits one AlarmRule in a dialog. On load it fills the combo boxes, creates a default rule if
''' none was assigned, and copies the rule into the controls. OK checks the value and writes the
''' controls back into the same Rule object, so the caller reads the result from Rule. Country
''' searches go through OpenDXCCSelector, which takes its list from the open Form1. The isLoading
''' flag stops the type combo's change handler from acting while the load fills the fields.
''' </summary>
Public Class AlarmRuleForm

    Public Property Rule As AlarmRule

    Private isLoading As Boolean = False

    Private Sub AlarmRuleForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Raised so that setting cmbAlarmType.Text below does not fire the change handler, which
        ' would open the selector and change the casing.
        isLoading = True

        ' Init comboboxes
        cmbAlarmType.Items.Clear()
        cmbAlarmType.Items.AddRange({"Callsign", "Prefix", "Country / DXCC"})

        cmbAlarmBand.Items.Clear()
        cmbAlarmBand.Items.AddRange({"All", "70cm", "2m", "4m", "6m", "10m", "12m", "15m", "17m", "20m", "30m", "40m", "60m", "80m", "160m", "LF"})

        cmbAlarmMode.Items.Clear()
        cmbAlarmMode.Items.AddRange({"All", "CW", "Phonie", "DIGI"})

        ' Provide default rule if needed
        If Rule Is Nothing Then
            ' Used when the caller showed the form without assigning Rule; OK then fills in this
            ' new object.
            Rule = New AlarmRule() With {
            .Active = True,
            .AlertType = "Callsign",
            .SearchValue = "",
            .Band = "All",
            .Mode = "All"
        }
        End If

        ' Fill fields
        chkAlarmRuleActive.Checked = Rule.Active
        cmbAlarmType.Text = Rule.AlertType
        tbAlarmValue.Text = Rule.SearchValue
        cmbAlarmBand.Text = Rule.Band
        cmbAlarmMode.Text = Rule.Mode

        isLoading = False

        ' Runs after isLoading is cleared, so an existing country rule with a value opens the
        ' selector as soon as the form loads.
        If Rule IsNot Nothing AndAlso Rule.AlertType = "Country / DXCC" AndAlso Not String.IsNullOrWhiteSpace(Rule.SearchValue) Then
            OpenDXCCSelector()
        End If

        ' Show a tooltip hint on the AlarmValue field for DXCC searches
        If cmbAlarmType.Text = "Country / DXCC" Then
            ToolTip1.SetToolTip(tbAlarmValue, "Double-click to select a DXCC entity.")
        Else
            ToolTip1.SetToolTip(tbAlarmValue, "")
        End If
    End Sub

    Private Sub tbAlarmValue_DoubleClick(sender As Object, e As EventArgs) Handles tbAlarmValue.DoubleClick
        If cmbAlarmType.Text = "Country / DXCC" Then
            OpenDXCCSelector()
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If String.IsNullOrWhiteSpace(tbAlarmValue.Text) Then
            MessageBox.Show("Please enter a search value.", "DX Alarm", MessageBoxButtons.OK, MessageBoxIcon.Information)
            tbAlarmValue.Focus()
            Return
        End If

        ' Save values back to the rule
        Rule.Active = chkAlarmRuleActive.Checked
        Rule.AlertType = cmbAlarmType.Text.Trim()

        ' Country names keep their casing as picked; callsign and prefix values are trimmed and
        ' upper-cased, so " dl1abc " is saved as "DL1ABC".
        If cmbAlarmType.Text = "Country / DXCC" Then
            Rule.SearchValue = tbAlarmValue.Text.Trim()
        Else
            Rule.SearchValue = tbAlarmValue.Text.Trim().ToUpper()
        End If

        Rule.Band = cmbAlarmBand.Text.Trim()
        Rule.Mode = cmbAlarmMode.Text.Trim()

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OpenDXCCSelector()
        Using frmDXCC As New DXCCSelector()
            ' Copy country items from the main form
            Dim mainForm = Application.OpenForms.OfType(Of Form1).FirstOrDefault()
            If mainForm IsNot Nothing Then
                For Each countryObj In mainForm.cbxCountries.Items
                    frmDXCC.lbDXCC.Items.Add(countryObj)
                Next
            End If

            If frmDXCC.ShowDialog(Me) = DialogResult.OK Then
                ' On any result other than OK, the text box keeps its current value.
                tbAlarmValue.Text = frmDXCC.SelectedCountry
            End If
        End Using
    End Sub

    Private Sub cmbAlarmType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAlarmType.SelectedIndexChanged
        If isLoading Then Return

        ' Only country searches keep mixed case; the other types force typing to upper case.
        If cmbAlarmType.Text = "Country / DXCC" Then
            tbAlarmValue.CharacterCasing = CharacterCasing.Normal
            ToolTip1.SetToolTip(tbAlarmValue, "Double-click to select a DXCC entity.")
            OpenDXCCSelector()
        Else
            tbAlarmValue.CharacterCasing = CharacterCasing.Upper
            ToolTip1.SetToolTip(tbAlarmValue, "")
        End If
    End Sub
End Class
