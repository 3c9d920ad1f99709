''' <summary>
''' Lets the user pick an entry from the mst_Section table and one of two output modes. On load,
''' listSet fills the list box and the first entry is then selected. Each output button requires a
''' selection. It then stores 0 or 1 in intOutType, clears flgCancel and closes the form. Cancel
''' sets flgCancel instead. The caller reads these public fields after the form closes.
''' </summary>
Public Class frmSelectOutput


	Public flgCancel As Boolean
	Public intOutType As Integer

	Private Sub frmSelectOutput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		'部署のリストセット
		listSet(lstSection, "mst_Section", "SectionName", "SectionID", True, False, 0, "", 0)
		' listSet was called with matchID 0, which clears the selection, so this line is what
		' selects the first row whenever rows exist.
		If lstSection.Items.Count > 0 And lstSection.SelectedIndex < 0 Then
			lstSection.SelectedIndex = 0
		End If

	End Sub


	''' <summary>
	''' Builds the query by string concatenation. The load call produces "SELECT * FROM mst_Section
	''' ORDER BY sortOrder;". A non-empty Sonota is inserted after WHERE.
	''' </summary>
	Private Sub listSet(ByVal toLst As ListBox, _
								ByVal motoTable As String, _
								ByVal strField As String, _
								ByVal IDField As String, _
								ByVal Hyoujijun As Boolean, _
								ByVal Subete As Boolean, _
								ByVal subeteType As Integer, _
								ByVal Sonota As String, _
								ByVal matchID As Integer)

		Dim cn, cm, dr As Object

		Dim strTSQL As String
		strTSQL = "SELECT * FROM " & motoTable
		If Sonota <> "" Then
			strTSQL = strTSQL & " WHERE " & Sonota
		End If
		If Hyoujijun Then
			strTSQL = strTSQL & " ORDER BY sortOrder;"
		Else
			strTSQL = strTSQL & ";"
		End If

		' Any DBType other than SQLite or Access falls through to SqlClient. The command below
		' uses the same switch, so it always matches the connection type.
		Select Case DBType
			Case DBTypes.SQLite
				cn = New SQLite.SQLiteConnection
			Case DBTypes.Access
				cn = New OleDb.OleDbConnection
			Case Else
				cn = New SqlClient.SqlConnection
		End Select
		cn.ConnectionString = pbl_strConnectionString
		cn.Open()

		Select Case DBType
			Case DBTypes.SQLite
				cm = New SQLite.SQLiteCommand(strTSQL, cn)
			Case DBTypes.Access
				cm = New OleDb.OleDbCommand(strTSQL, cn)
			Case Else
				cm = New SqlClient.SqlCommand(strTSQL, cn)
		End Select
		dr = cm.ExecuteReader
		toLst.Items.Clear()
		' Optionally adds a leading entry with ID 0. A subeteType that matches none of the three
		' codes adds nothing.
		If Subete Then
			Select Case subeteType
				Case ToriatukaiCode.NasiAri
					toLst.Items.Add(New MyList("なし", 0, ""))
				Case ToriatukaiCode.Zentai
					toLst.Items.Add(New MyList("全て", 0, ""))
				Case ToriatukaiCode.SlectErr
					toLst.Items.Add(New MyList("選択して下さい", 0, ""))
				Case Else
			End Select
		End If
		If dr.HasRows() = True Then
			Do While dr.Read
				' The ID column's text must parse as an integer, or CInt throws and the list stays
				' partly filled.
				toLst.Items.Add(New MyList(dr.Item(strField).ToString, CInt(dr.Item(IDField).ToString), ""))
				' Every row whose ID equals matchID becomes selected, so the last matching row
				' wins.
				If dr.Item(IDField) = matchID Then
					toLst.SelectedIndex = toLst.Items.Count - 1
				End If
			Loop
		End If

		dr.Close()
		cn.Close()
		' A matchID of 0 means no preselection. This overrides any row with ID 0 and the leading
		' entry.
		If matchID = 0 Then
			toLst.SelectedIndex = -1
		End If

	End Sub

	Private Sub btnOutForSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutForSection.Click

		If lstSection.SelectedIndex < 0 Then
			MsgBox("部署が選択されていません")
			Exit Sub
		End If
		' 0 and 1 let the caller tell the two output buttons apart. intOutType is only meaningful
		' when flgCancel is False.
		intOutType = 0
		flgCancel = False
		Me.Close()
	End Sub

	Private Sub btnOutAsSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutAsSection.Click
		If lstSection.SelectedIndex < 0 Then
			MsgBox("部署が選択されていません")
			Exit Sub
		End If
		intOutType = 1
		flgCancel = False
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		flgCancel = True
		Me.Close()
	End Sub
End Class
