' Fills the components list of an EditAssemblyForm from the active SolidWorks document, and reads
' and writes an INI settings file. Part_Syutoku clears the list and orders the top-level children
' by their place in the feature tree through subSetJun. It adds one filtered row per child and
' recurses into resolved subassemblies with Part_SyutokuSub, which builds slash-joined selection
' paths level by level. Both walkers share the module counter bi and the name list strBlist, and
' Part_Syutoku restarts that list by setting bi to 0. subHyouji must run after the rows exist,
' because it re-selects each listed component from the row text to refresh the display column.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Module MdlCADTOOL
	''' <summary>
	''' Joined to the application directory by GetIniFilePath, so the settings file sits beside the
	''' executable.
	''' </summary>
	Public Const FILE_NAME_INI As String = "RaldaTix.ini"

	Public Const INI_SECTION_SETTINGS As String = "Settings"
	Public Const INI_KEY_LAST_MATERIAL_DIALOG_PATH As String = "MaterialDialog"

	Public G_AutoNO As String
	Public G_BCODE As String
	''' <summary>
	''' Names of the distinct documents met during a walk, with the last seven characters cut off;
	''' only the first bi entries belong to the current walk, since the array is regrown from index
	''' bi.
	''' </summary>
	Public strBlist() As String
	Public strBlistSel As String
	Public F_CBlist As EditAssemblyForm
	Public DialogResult1 As Boolean

	''' <summary>
	''' Set by Part_Syutoku to the active document; Part_SyutokuSub and subHyouji declare locals of
	''' the same name and leave this one alone.
	''' </summary>
	Private swModel As ModelDoc2
	Private swConfig As Configuration
	''' <summary>
	''' Count of valid entries in strBlist, shared by both walkers and reset to 0 at the start of
	''' Part_Syutoku.
	''' </summary>
	Dim bi As Integer

	''' <summary>
	''' Both declarations bind the ANSI ("A") entry points, so strings are marshalled as ANSI text.
	''' </summary>
	Public Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
	Public Declare Function WritePrivateProfileString Lib "KERNEL32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
	''' <summary>
	''' Index 0 holds the top document's name without extension; subHyouji stores assembly component
	''' names at the index of their level. Valid indices run from 0 to 20.
	''' </summary>
	Public LevelPart(20) As String

	''' <summary>
	''' Rebuilds the list from scratch: rows come out in feature-tree order, depth-first, with each
	''' subassembly's descendants directly after its own row. On Error Resume Next lets the walk
	''' carry on past a failing call.
	''' </summary>
	Public Sub Part_Syutoku(ByVal sform2 As EditAssemblyForm)
		Dim i As Integer, j As Integer, vntComponentIteam As Object, vntChildComp As Object = Nothing
		Dim wkInstance As String, wkState As String, wkDisplay As String, wkConfiguration As String, wkMaterial As String
		Dim FileName As String, DraName As String, wkName As String, Path As String, length As Integer
		Dim flag As Boolean, bselectedTemp As Boolean, swRootComp As Component2, RetSuppression As Long

		On Error Resume Next

		sform2.ListViewComponents.Items.Clear()

		bselectedTemp = Ckit.swApplication.GetUserPreferenceToggle(25)
		Dim useLegacyMateRotation = Ckit.swApplication.GetUserPreferenceToggle(166)
		' Both previous values are saved above and put back before each exit, so keep each change
		' paired with its restore.
		Ckit.swApplication.SetUserPreferenceToggle(25, False) 'こうしないと、先に複数選択したものをまとめて処理してしまう
		Ckit.swApplication.SetUserPreferenceToggle(166, False)

		'新スマートスタイルのフレームワークを使うモードを無効に
		'いまのところは
		'ただし、その場合、モード設定前に生成されたコンポーネントは反応しない。（パーツのみで起動）
		swModel = Ckit.swApplication.ActiveDoc
		' Example: "C:\Work\Frame.SLDASM" is cut after the last backslash to "Frame.SLDASM", then
		' before the last dot to "Frame"; a name with no dot is kept whole.
		Path = swModel.GetPathName

		'１つ目の'\'を探す
		length = InStrRev(Path, "\")
		'１つ目の'\'より幅が固定文字数の文字を取得する
		Path = Right(Path, Len(Path) - length)

		'１つ目の'.'を探す
		length = InStrRev(Path, ".")
		If (length > 0) Then
			'１つ目の'.'より前の文字列を取得する
			Path = Left(Path, length - 1)
		End If

		' Later joined after "@" to build the selection strings for level-1 rows in subHyouji.
		LevelPart(0) = Path

		swConfig = swModel.GetActiveConfiguration
		swRootComp = swConfig.GetRootComponent

		vntComponentIteam = swRootComp.GetChildren

		i = UBound(vntComponentIteam)
		' An empty child array gives UBound -1; the saved toggles are put back before leaving, and
		' the list stays empty.
		If i < 0 Then
			'単品の場合(部品が１つも見つからない)
			Ckit.swApplication.SetUserPreferenceToggle(25, bselectedTemp)
			Ckit.swApplication.SetUserPreferenceToggle(166, useLegacyMateRotation)
			Exit Sub
		End If

		' subSetJun fills vntChildComp with the children reordered as they appear in the feature
		' tree; the copy below replaces the original order.
		Call subSetJun(swModel, vntComponentIteam, vntChildComp, i)

		i = UBound(vntChildComp)

		ReDim vntComponentIteam(i)
		For j = 0 To i
			vntComponentIteam(j) = vntChildComp(j)
		Next

		j = 0
		bi = 0
		For Each X As Component2 In vntComponentIteam
			j += 1

			wkName = X.GetPathName
			length = InStrRev(wkName, "\") '１つ目の'\'を探す
			FileName = Right(wkName, Len(wkName) - length)
			' Cutting seven characters removes ".SLDPRT" or ".SLDASM", so "Bolt.SLDPRT" becomes
			' "Bolt".
			DraName = Left(FileName, Len(FileName) - 7)

			If bi = 0 Then '一番最初は必ず追加登録
				flag = True
			Else
				flag = True
				' The linear search keeps strBlist free of duplicates, so a document used by
				' several instances is recorded once.
				For i = 0 To bi - 1
					If strBlist(i) = DraName Then
						flag = False
						Exit For
					End If
				Next
			End If

			If flag = True Then
				ReDim Preserve strBlist(bi)
				strBlist(bi) = DraName
				bi = bi + 1
			End If
			'ここから呼び出し順設定
			length = InStrRev(X.Name, "-")
			' Takes the text after the last hyphen, so "Bolt-3" gives "3"; a name without a hyphen
			' is kept whole because InStrRev then returns 0.
			wkInstance = Right(X.Name, Len(X.Name) - length)
			wkState = ""
			RetSuppression = X.GetSuppression
			' Any state not listed here leaves the column empty.
			Select Case RetSuppression

				Case swComponentSuppressionState_e.swComponentFullyLightweight
					wkState = "完全にライトウェイト"
				Case swComponentSuppressionState_e.swComponentLightweight
					wkState = "ライトウェイト"
				Case swComponentSuppressionState_e.swComponentSuppressed
					wkState = "抑制"
				Case swComponentSuppressionState_e.swComponentFullyResolved
					wkState = "解除済み(通常)"
				Case swComponentSuppressionState_e.swComponentResolved
					wkState = "解除済み(通常)"
			End Select

			' A shown but suppressed component gets its own label, so it is not confused with a
			' normal shown one.
			If X.Visible = 1 Then
				If X.GetSuppression2() = swComponentSuppressionState_e.swComponentSuppressed Then
					wkDisplay = "表示(抑制中)"
				Else
					wkDisplay = "表示"
				End If
			Else
				wkDisplay = "非表示"
			End If


			wkConfiguration = X.ReferencedConfiguration

			wkMaterial = GetMaterial(X)

			' The column order is read back by position: index 1 is the level, 4 the display text,
			' 7 the component name and 8 the selection string, all used by subHyouji.
			Dim rowComponents As String() = New String() {FileName, "1", wkInstance, wkState, wkDisplay, wkConfiguration, wkMaterial, X.Name, X.GetSelectByIDString, X.GetPathName}
			' The radio button picks the overload, so either the component's file name or its
			' material name is matched against the search text.
			Dim display As Boolean = If(sform2.RadioButtonFilterByComponentName.Checked, IsVisibleInRow(sform2, X), IsVisibleInRow(sform2, wkMaterial))
			' A filtered-out row is skipped, but its subassembly children are still walked below,
			' so they can appear without their parent.
			If display Then
				sform2.ListViewComponents.Items.Add(New ListViewItem(rowComponents))
			End If

			' Only fully resolved or resolved subassemblies are expanded, and their children are
			' listed at level 2; lightweight or suppressed ones get a row but their children do
			' not.
			If UCase(Right$(FileName, 7)) = ".SLDASM" Then
				If RetSuppression = swComponentSuppressionState_e.swComponentFullyResolved Or RetSuppression = swComponentSuppressionState_e.swComponentResolved Then
					Call Part_SyutokuSub(X, j, 2, sform2, X.GetSelectByIDString)
				End If
			End If
		Next

		Ckit.swApplication.SetUserPreferenceToggle(25, bselectedTemp)
		Ckit.swApplication.SetUserPreferenceToggle(166, useLegacyMateRotation)

		' Runs only after the whole tree is listed, because it reads the rows back.
		Call subHyouji(sform2)

	End Sub

	''' <summary>
	''' Empty search text shows every row. Otherwise the file name without folder or extension is
	''' compared by ordinal rules, with case folded unless the case-sensitive box is checked. Exact
	''' mode needs equal strings; otherwise the search text only has to occur inside the name, so
	''' "bol" matches "Bolt" when case is ignored.
	''' </summary>
	Public Function IsVisibleInRow(form As EditAssemblyForm, comp As Component2)
		If form.TextBoxSearchText.Text = "" Then
			Return True
		End If

		Dim compInfo = CultureInfo.CurrentCulture.CompareInfo

		Dim wkName = comp.GetPathName
		Dim length = InStrRev(wkName, "\") '１つ目の'\'を探す
		Dim fileName = Path.GetFileNameWithoutExtension(Right(wkName, Len(wkName) - length))

		If form.CheckBoxExactMatch.Checked Then
			Return compInfo.Compare(fileName, form.TextBoxSearchText.Text, If(form.CheckBoxCaseSensitive.Checked, CompareOptions.Ordinal, CompareOptions.OrdinalIgnoreCase)) = 0
		Else
			Return fileName.IndexOf(form.TextBoxSearchText.Text, If(form.CheckBoxCaseSensitive.Checked, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) >= 0
		End If
	End Function

	''' <summary>
	''' Same rules as the component overload, applied to the name from GetMaterial. A component with
	''' no material gets an empty name, so any non-empty search hides it.
	''' </summary>
	Public Function IsVisibleInRow(form As EditAssemblyForm, materialName As String)
		If form.TextBoxSearchText.Text = "" Then
			Return True
		End If

		Dim compInfo = CultureInfo.CurrentCulture.CompareInfo

		If form.CheckBoxExactMatch.Checked Then
			Return compInfo.Compare(materialName, form.TextBoxSearchText.Text, If(form.CheckBoxCaseSensitive.Checked, CompareOptions.Ordinal, CompareOptions.OrdinalIgnoreCase)) = 0
		Else
			Return materialName.IndexOf(form.TextBoxSearchText.Text, If(form.CheckBoxCaseSensitive.Checked, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) >= 0
		End If
	End Function

	''' <summary>
	''' Lists the children of one subassembly using the configuration its component references, not
	''' that document's active one. selectByIdStringHistory carries the parents' selection strings
	''' joined by "/", and Level is the depth written to column 1.
	''' </summary>
	Public Sub Part_SyutokuSub(ByVal swComp2 As Component2, ByVal ii As Integer, ByVal Level As _
	 Integer, ByVal sform2 As EditAssemblyForm, ByVal selectByIdStringHistory As String)
		Dim i As Integer, j As Integer, vntComponentIteam As Object, vntChildComp As Object = Nothing
		Dim wkInstance As String, wkState As String, wkDisplay As String, wkConfiguration As String, wkMaterial As String
		Dim FileName As String, DraName As String, wkName As String, length As Integer
		Dim flag As Boolean, RetSuppression As Long
		Dim swConfig As Configuration, ConfigName As String
		Dim swModel As ModelDoc2

		On Error Resume Next

		swModel = swComp2.GetModelDoc2
		ConfigName = swComp2.ReferencedConfiguration
		swConfig = swModel.GetConfigurationByName(ConfigName)
		vntComponentIteam = swConfig.GetRootComponent.GetChildren

		i = UBound(vntComponentIteam)
		If i < 0 Then
			'単品の場合(部品が１つも見つからない)
			Exit Sub
		End If

		Call subSetJun(swModel, vntComponentIteam, vntChildComp, i)

		i = UBound(vntChildComp)

		ReDim vntComponentIteam(i)
		For j = 0 To i
			vntComponentIteam(j) = vntChildComp(j)
		Next

		For Each X As Component2 In vntComponentIteam
			' ii is passed by value, so this count never carries back to the caller.
			ii = ii + 1

			wkName = X.GetPathName
			length = InStrRev(wkName, "\") '１つ目の'\'を探す
			FileName = Right(wkName, Len(wkName) - length)
			DraName = Left(FileName, Len(FileName) - 7)

			If bi = 0 Then '一番最初は必ず追加登録
				flag = True
			Else
				flag = True
				For i = 0 To bi - 1
					If strBlist(i) = DraName Then
						flag = False
						Exit For
					End If
				Next
			End If

			If flag = True Then
				ReDim Preserve strBlist(bi)
				strBlist(bi) = DraName
				bi = bi + 1
			End If
			'ここから呼び出し順設定
			length = InStrRev(X.Name, "-")
			wkInstance = Right(X.Name, Len(X.Name) - length)
			wkState = ""
			RetSuppression = X.GetSuppression
			Select Case RetSuppression

				Case swComponentSuppressionState_e.swComponentFullyLightweight
					wkState = "完全にライトウェイト"
				Case swComponentSuppressionState_e.swComponentLightweight
					wkState = "ライトウェイト"
				Case swComponentSuppressionState_e.swComponentSuppressed
					wkState = "抑制"
				Case swComponentSuppressionState_e.swComponentFullyResolved
					wkState = "解除済み(通常)"
				Case swComponentSuppressionState_e.swComponentResolved
					wkState = "解除済み(通常)"
			End Select

			If X.Visible = 1 Then
				If X.GetSuppression2() = swComponentSuppressionState_e.swComponentSuppressed Then
					wkDisplay = "表示(抑制中)"
				
				Else
					wkDisplay = "表示"
				End If
			Else
				wkDisplay = "非表示"
			End If


			wkConfiguration = X.ReferencedConfiguration

			wkMaterial = GetMaterial(X)

			' Example: history "A" and child string "B" give "A/B"; each deeper level adds one
			' more segment.
			Dim selectByIdString As String = selectByIdStringHistory & "/" & X.GetSelectByIDString
			Dim rowComponents As String() = New String() {FileName, Level, wkInstance, wkState, wkDisplay, wkConfiguration, wkMaterial, X.Name, selectByIdString, X.GetPathName}
			Dim display As Boolean = If(sform2.RadioButtonFilterByComponentName.Checked, IsVisibleInRow(sform2, X), IsVisibleInRow(sform2, wkMaterial))
			If display Then
				sform2.ListViewComponents.Items.Add(New ListViewItem(rowComponents))
			End If

			If UCase(Right$(FileName, 7)) = ".SLDASM" Then
				If RetSuppression = swComponentSuppressionState_e.swComponentFullyResolved Or RetSuppression = swComponentSuppressionState_e.swComponentResolved Then
					' Each call passes its own joined string as the history for the next level.
					Call Part_SyutokuSub(X, ii, Level + 1, sform2, selectByIdString)
				End If
			End If
		Next

	End Sub

	''' <summary>
	''' Selects each row's component in the active document and rewrites column 4 from its live
	''' visibility and suppression. SelectByID2 is called with Append False, so
	''' GetSelectedObject6(1, 0) returns just that component. The selection is cleared at the end.
	''' </summary>
	Public Sub subHyouji(ByVal sform2 As EditAssemblyForm)
		Dim i As Integer, ListViewItemMAX As Integer
		Dim selectedComponent As Component2, swModel As ModelDoc2, swSelectMgr As SelectionMgr
		Dim Level As Integer

		swModel = Ckit.swApplication.ActiveDoc
		swSelectMgr = swModel.SelectionManager

		ListViewItemMAX = sform2.ListViewComponents.Items.Count
		For i = 0 To ListViewItemMAX - 1
			Level = Int(sform2.ListViewComponents.Items(i).SubItems(1).Text)

			If UCase(Right$(sform2.ListViewComponents.Items(i).Text, 7)) = ".SLDASM" Then
				' Assembly rows record their component name at their level index, in the order
				' Part_Syutoku added the rows.
				LevelPart(Level) = sform2.ListViewComponents.Items(i).SubItems(7).Text
			End If

			Dim selectByIdString As String

			' Level-1 rows are selected by "component name@top document name", such as
			' "Bolt-2@Frame"; deeper rows use the slash-joined string stored in column 8.
			If Level = 1 Then
				selectByIdString = sform2.ListViewComponents.Items(i).SubItems(7).Text & "@" & LevelPart(0)
			Else
				selectByIdString = sform2.ListViewComponents.Items(i).SubItems(8).Text
			End If

			swModel.Extension.SelectByID2(selectByIdString, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
			selectedComponent = swSelectMgr.GetSelectedObject6(1, 0)


			If selectedComponent.Visible Then
				If selectedComponent.GetSuppression2() = swComponentSuppressionState_e.swComponentSuppressed Then
					sform2.ListViewComponents.Items(i).SubItems(4).Text = "表示(抑制中)"
				Else
					sform2.ListViewComponents.Items(i).SubItems(4).Text = "表示"
				End If
			Else
				sform2.ListViewComponents.Items(i).SubItems(4).Text = "非表示"
			End If

		Next
		swModel.ClearSelection()
	End Sub

	''' <summary>
	''' Reorders the children in vntComp into vntComp2 by walking the document's features in tree
	''' order and taking, for each component feature, the child whose name matches it. idx is the
	''' last valid index of vntComp. Example: a child named "Sub-1/Bolt-2" is compared by "Bolt-2",
	''' the part after the last slash.
	''' </summary>
	Private Sub subSetJun(ByVal sldDoc2 As ModelDoc2, ByRef vntComp As Object, ByRef vntComp2 As Object, ByRef idx As Integer)
		Dim matchCount As Short, swFeature As Feature, childIndex As Short, slashPosition As Short, childName As String
		Dim feat_typ As String
		swFeature = sldDoc2.FirstFeature
		matchCount = 0
		feat_typ = swFeature.GetTypeName2
		' When the first feature is itself of type REFERENCE, the walk is skipped and vntComp2 is
		' left as passed in.
		If UCase(feat_typ) <> "REFERENCE" Then
			Do
				swFeature = swFeature.GetNextFeature
				If swFeature Is Nothing Then Exit Do

				feat_typ = swFeature.GetTypeName2
				' Type names are compared upper-cased; any feature that is neither REFERENCE nor
				' SPLITREFERENCE is passed over.
				If UCase(feat_typ) <> "REFERENCE" And UCase(feat_typ) <> "SPLITREFERENCE" Then
					GoTo SKIP
				End If

				For childIndex = 0 To idx
					slashPosition = InStrRev(vntComp(childIndex).name, "/")
					If slashPosition = 0 Then
						childName = vntComp(childIndex).name
					Else
						childName = Right$(vntComp(childIndex).name, Len(vntComp(childIndex).name) - slashPosition)
					End If
					If childName = swFeature.Name Then
						' The first match creates the array; later matches grow it by one and keep
						' the earlier entries.
						If matchCount = 0 Then
							ReDim vntComp2(0)
						Else
							ReDim Preserve vntComp2(matchCount)
						End If
						vntComp2(matchCount) = vntComp(childIndex)
						matchCount = matchCount + 1
						GoTo SKIP
					End If
				Next
				' A component feature that matches no child ends the walk, so vntComp2 then holds
				' only the children found up to that point.
				Exit Do
SKIP:
			Loop
		End If
	End Sub

	''' <summary>
	''' Returns the name of the component's first feature of type MaterialFolder, or an empty string
	''' when it has none.
	''' </summary>
	Public Function GetMaterial(ByVal swComp As Component2) As String
		Dim swFeature As Feature

		swFeature = swComp.FirstFeature()
		Do While swFeature IsNot Nothing
			If swFeature.GetTypeName2 = "MaterialFolder" Then
				Return swFeature.Name
			End If
			swFeature = swFeature.GetNextFeature()
		Loop

		Return ""
	End Function

	Public ReadOnly Property GetIniFilePath As String
		Get
			' The application's own folder and FILE_NAME_INI, joined by a backslash.
			Return My.Application.Info.DirectoryPath & "\" & FILE_NAME_INI
		End Get
	End Property


	''' <summary>
	''' Reads one value from the INI file. A missing key is written back with defaultValue, so the
	''' file is seeded on first read, and the default is returned.
	''' </summary>
	Public Function fncSysIniRead(ByVal strWkKbn As String, ByVal strWkKey As String, ByVal strIniFileName As String, ByVal defaultValue As String) As String
		Dim strInBuffer As String
		Dim strOutBuffer As String
		Dim intOutBuffer As Short
		Dim intSize As Short

		' The buffer holds 512 characters, so longer values come back cut short; the text is taken
		' up to the first null and then trimmed.
		strInBuffer = New String(vbNullChar, 512)
		intSize = 512
		intOutBuffer = GetPrivateProfileString(strWkKbn, strWkKey, "ERR", strInBuffer, intSize, strIniFileName & vbNullChar)
		'文字列をトリムする
		strOutBuffer = Trim(Left(strInBuffer, InStr(strInBuffer, Chr(0)) - 1))

		' "ERR" is the default handed to the API, so a missing key and a stored value of exactly
		' "ERR" are both replaced by defaultValue.
		If strOutBuffer = "ERR" Then
			fncWriteValueString(strWkKbn, strWkKey, defaultValue, strIniFileName)
			strOutBuffer = defaultValue
		End If

		Return strOutBuffer

	End Function

	''' <summary>
	''' Passes on the API's result, which is zero when the write fails.
	''' </summary>
	Public Function fncWriteValueString(ByVal strSection As String, ByVal strKey As String, ByVal strValue As String, ByVal strFileName As String) As Integer
		'文字列へのポインタのデータを書き込む例
		Return WritePrivateProfileString(strSection, strKey, strValue, strFileName)
	End Function

End Module
