''' <summary>
''' Clears and reads the shared site identification form instance. One routine empties the listed
''' text boxes, deselects the county and sets the date picker to the current time when a file is
''' created or opened. The other joins project title, date, project number, county text and the Over
''' field into one comma-separated string. The title and its following comma appear only when the
''' trimmed title is non-empty, so a blank title makes the string start with the date.
''' </summary>
Module modSiteIdentification

    Public Sub ResetSiteIdentificationFormOnFileOpenOrFileNew()

        frmSiteIdentification1.cmboCounty.SelectedIndex = -1
        frmSiteIdentification1.txtAdditionalComments.Text = ""
        frmSiteIdentification1.txtDesignedBy.Text = ""
        frmSiteIdentification1.txtDesignNumber.Text = ""
        frmSiteIdentification1.txtFileNumber.Text = ""
        frmSiteIdentification1.txtOver.Text = ""
        frmSiteIdentification1.txtProjectNumber.Text = ""
        frmSiteIdentification1.txtQuarter.Text = ""
        frmSiteIdentification1.txtRange.Text = ""
        frmSiteIdentification1.txtSection.Text = ""
        frmSiteIdentification1.txtTownship.Text = ""
        frmSiteIdentification1.txtProjectTitle.Text = ""
        frmSiteIdentification1.DateTimePicker1.Value = Now
    End Sub

    Function SiteIDString() As String
        Dim st As String = frmSiteIdentification1.txtProjectTitle.Text.Trim + ""

        If st <> "" Then st = st + ", "
        st = st + CStr(frmSiteIdentification1.DateTimePicker1.Value) + ", " + frmSiteIdentification1.txtProjectNumber.Text.Trim + ", " + _
                           frmSiteIdentification1.cmboCounty.Text + ", " + frmSiteIdentification1.txtOver.Text.Trim
        Return st
    End Function

End Module
