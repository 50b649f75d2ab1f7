' Routes the About form's help menu items and security button to requests on TELTANORClass. The
' user-section option lowercases the first cell of the grid's current row and looks it up with
' HelpFindKey under "mtus" and "us". A non-blank key opens that section; otherwise the whole
' manual opens. Every handler has an empty Catch, so a failed request leaves the form unchanged.
Imports System.Windows.Forms.Application
Imports LorroZo.TELTANORNetBase
Imports LorroZo.GUI.Controls

Partial Friend Class frmAbout
	Inherits System.Windows.Forms.Form

	Private Structure typFileInfo
		Dim filename As String
		Dim Version As String
		Dim [Date] As Date
	End Structure
	''' <summary>
	''' Chooses the action by comparing the clicked item's Text with fixed strings, so a caption
	''' must match exactly. The first Case rebuilds its caption from the current row on each click;
	''' for example, row value "ABC" gives "Open MTUS Manual to Usersec: ABC [Ctrl+F1]".
	''' </summary>
	Private Sub HelpRequestMenuHandler(ByVal Sender As Object, ByVal e As System.EventArgs)
		Select Case CType(Sender, MenuItem).Text
			Case "Open MTUS Manual to Usersec: " & If(dgvUserSec.CurrentRow Is Nothing, "", CStr(dgvUserSec.GetCellValue(0, dgvUserSec.CurrentRow.Index))) & " [Ctrl+F1]"
				Try
					Dim strKey As String = ""
					TELTANORClass.HelpFindKey("mtus", CStr(dgvUserSec.GetCellValue(0, dgvUserSec.CurrentRow.Index)).ToLower, "us", strKey)
					' A blank key after the lookup means no section matched, so the request falls
					' back to the whole manual.
					If strKey.Trim.Length > 0 Then
						TELTANORClass.HelpAddRequest("open", "mtus", CStr(dgvUserSec.GetCellValue(0, dgvUserSec.CurrentRow.Index)).ToLower, "us")
					Else
						TELTANORClass.HelpAddRequest("open", "mtus", "", "")
					End If
				Catch ex As Exception
				End Try
			Case "Open Modules\Tasks (MTUS) Security Manual [F1]"
				Try
					TELTANORClass.HelpAddRequest("open", "mtus", "", "")
				Catch ex As Exception
				End Try
			Case "Open Documentation Menu [F2]"
				Try
					TELTANORClass.HelpAddRequest("showmain", "", "", "")
				Catch ex As Exception
				End Try
		End Select
	End Sub

	''' <summary>
	''' Uses the same lookup and fallback as the first Case above. With no current row, the cell
	''' read throws and the empty Catch drops the click.
	''' </summary>
	Private Sub tsmFAHELPOpenUsersec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmFAHELPOpenUsersec.Click
		Try
			Dim strKey As String = ""
			TELTANORClass.HelpFindKey("mtus", CStr(dgvUserSec.GetCellValue(0, dgvUserSec.CurrentRow.Index)).ToLower, "us", strKey)
			If strKey.Trim.Length > 0 Then
				TELTANORClass.HelpAddRequest("open", "mtus", CStr(dgvUserSec.GetCellValue(0, dgvUserSec.CurrentRow.Index)).ToLower, "us")
			Else
				TELTANORClass.HelpAddRequest("open", "mtus", "", "")
			End If
		Catch ex As Exception
		End Try
	End Sub

	Private Sub tsmFAHELPOpenMTUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmFAHELPOpenMTUS.Click
		Try
			TELTANORClass.HelpAddRequest("open", "mtus", "", "")
		Catch ex As Exception
		End Try
	End Sub

    Private Sub tsmFAHELPOpenHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmFAHELPOpenHelp.Click
		Try
			TELTANORClass.HelpAddRequest("showmain", "", "", "")
		Catch ex As Exception
		End Try
	End Sub

	Private Sub btnListSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListSecurity.Click
		Try
			' Passes the lowercased product name as the third argument, so this request depends on
			' how the application is named.
			TELTANORClass.HelpAddRequest("usersec", "", Application.ProductName.ToLower, "")
		Catch ex As Exception
		End Try
	End Sub
End Class
