''' <summary>
''' Help dialog that lists the valid keys for account-string entry. Load fills lblHelp with one
''' fixed multi-line text joined with CRLF breaks, and the close button ends the dialog.
''' </summary>
Public Class frmAcctClassHelp
    ''' <summary>
    ''' Nothing is checked and no DialogResult is set before closing, so the dialog closes every
    ''' time this button is clicked.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Runs when the form loads, before it is first shown, so the label shows the text below
    ''' instead of any text set in the designer.
    ''' </summary>
    Private Sub frmAcctClassHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' This text only documents the keys; editing it does not change how the keys are handled.
		' Chr(13) & Chr(10) is a CRLF line break. The label keeps the size set in the designer, which
		' holds all 24 lines.
		lblHelp.Text _
		 = "Valid Keys:" & Chr(13) & Chr(10) _
	  & "('0' - '9', 'A' - 'Z')  Normal Entry" & Chr(13) & Chr(10) _
	  & Chr(13) & Chr(10) _
	  & "('<' or  ',' or 'Left arrow')  Move left 1 character" & Chr(13) & Chr(10) _
	  & "('-' or  '_')  Move 1 field left" & Chr(13) & Chr(10) _
	  & Chr(13) & Chr(10) _
	  & "('>' or '.' or 'Right arrow')  Move right 1 character" & Chr(13) & Chr(10) _
	  & "('+' or '=')  Move 1 field right and auto fill current field" & Chr(13) & Chr(10) _
	  & Chr(13) & Chr(10) _
	  & "(\ or |)  Toggle to Pseudo/Account mode" & Chr(13) & Chr(10) _
	  & Chr(13) & Chr(10) _
	  & "(/ on 10 key)  Toggle to Pseudo/Account mode ('/' in 10 key area of keyboard)" & Chr(13) & Chr(10) _
	  & Chr(13) & Chr(10) _
	  & "(Spacebar)  Go to first blank column in account string" & Chr(13) & Chr(10) _
	  & "(Del)  Delete/clear current account field" & Chr(13) & Chr(10) _
	  & "([ctrl]#)  Move to field - hold ctrl and press field number 1-9" & Chr(13) & Chr(10) _
	  & "([ctrl]/ or [ctrl]* or [ctrl]-)  Move to field beyond 1-9 - hold ctrl and press /, *, or -" & Chr(13) & Chr(10) _
	  & Chr(13) & Chr(10) _
	  & "(*)  Auto fill fields ('*' in 10 key area of keyboard)" & Chr(13) & Chr(10) _
	  & "([shift]*)  Clear all fields ('*' in 10 key area or '*' of keyboard)" & Chr(13) & Chr(10) _
	  & Chr(13) & Chr(10) _
	  & "([ctrl]+)  Set all fields to presets ('+' in 10 key area of keyboard)" & Chr(13) & Chr(10) _
	  & Chr(13) & Chr(10) _
	  & "([shift+F1]) or (F11) for Help"
    End Sub

    Private Sub lblHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHelp.Click

    End Sub
End Class
