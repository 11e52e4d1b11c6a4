''' <summary>
''' Fills the two labels of the scour warning form with fixed notices: a caution that results need
''' engineering judgement, and a statement that scour computations cover only abutments at the
''' channel edge.
''' </summary>
Module modScourWarning
    Public Sub RunAtStartUp()
        Dim tmptext As String = ""

        tmptext = "Please Note: The designer needs to apply engineering judgement in comparing results obtained from scour computations "
        tmptext = tmptext + "with available hydrologic and hydraulic data to achieve a resonable and prudent design."
        Dim tmptext2 As String = ""

        tmptext2 = "Scour computations in this program are only applicable for the case shown below. Abutments at the edge of the channel."

        frmScourWarning1.Label1.Text = tmptext
        frmScourWarning1.Label2.Text = tmptext2

    End Sub

End Module
