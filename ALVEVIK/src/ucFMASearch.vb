Imports C1.Win.C1FlexGrid
Imports ALVEVIK.modPublic
Imports System.ComponentModel
Imports TJCharacterTranslation

Partial Public Class ucFMASearch

	' Events
	Friend Event NewSearchClicked()
	''' <summary>
	''' Raised at the end of btnFindNow_Click whenever the search was neither cancelled nor stopped
	''' by an error, including when no records matched. It is not raised when the asset ledger check
	''' fails or the error handler runs.
	''' </summary>
	Friend Event FindNowClicked()
	Friend Event EscapeClicked()
	''' <summary>
	''' Raised with False when txtAddressDrop gets focus and with True when it loses focus. While
	''' the drop is focused, Escape closes the drop instead of being handled by the host.
	''' </summary>
	Friend Event EscapeAllowed(ByVal value As Boolean)
	''' <summary>
	''' Carries the code taken from the selected grid row, after SendField has removed the dots and,
	''' where needed, added the asset ledger prefix.
	''' </summary>
	Friend Event ReturnField(ByVal value As String)
	Friend Event StatusInfo(ByVal text As String)
	''' <summary>
	''' Raised only from the SearchType setter, always with width 640 and the top of pnlGridContain
	''' as the height. This lets the host size itself to the search panels.
	''' </summary>
	Friend Event ResizeForm(ByVal width As Integer, ByVal height As Integer)

	' Constants
	Private Const Registry_Key As String = "HKEY_CURRENT_USER\SOFTWARE\ElteFen\FMA Apps\Searches\Search "

	' Active variables
	Private mstrCompany As String
	''' <summary>
	''' Asset ledger prefix used by SendField for SEARCH_TYPE_FIXEDASSETCODE12. btnFindNow_Click
	''' overwrites it with txtAssLedger.Text when that search runs with a ledger entered.
	''' </summary>
	Private mstrAssetLedger As String
	''' <summary>
	''' Digits of the subledgers the caller allows, such as "25". When this is empty, every used
	''' ledger of the right type may be chosen, and the ledger choices are loaded from and saved to
	''' the registry.
	''' </summary>
	Private mstrSubLedgersAllowed As String
	''' <summary>
	''' Re-entry guard shared by the Creditors/Debtors click handler and the per-ledger click
	''' handler. While it is True, chkAccountLedger_1_Click does nothing and the master handler
	''' skips its ledger loop.
	''' </summary>
	Private mblnDontAllowLedgerClick As Boolean
	''' <summary>
	''' Set by fgData_MouseMove and read by fgData_DoubleClick. It is False while the pointer is
	''' over the button area at the right of a NAME_ADDRESS cell, so a double-click there does not
	''' return a field.
	''' </summary>
	Private mblnAllowDoubleClick As Boolean
	''' <summary>
	''' Set by btnStop_Click while btnFindNow_Click is pumping messages with DoEvents. The search
	''' checks it between stages and clears it again on every path that sees it set.
	''' </summary>
	Private mblnSearchCancelled As Boolean
	''' <summary>
	''' Recorded just before the query runs; DebugPrint measures elapsed time from this value.
	''' </summary>
	Private mdatSearchStarted As Date

	''' <summary>
	''' Outer search type. It also selects the registry key through RegistryKey, RegLoadColumns and
	''' RegSaveColumns. Once it is SEARCH_TYPE_ACCOUNT, later assignments to SearchType go to
	''' mSubSearchType instead.
	''' </summary>
	Private mSearchType As SearchTypes
	''' <summary>
	''' Type picked inside an account search (nominal or subledger). While mSearchType is ACCOUNT,
	''' it decides whether Find is enabled and whether New Search resets the subledger fields.
	''' </summary>
	Private mSubSearchType As SearchTypes
	Private mSearchMode As SearchModes

	''' <summary>
	''' Converts text both ways on HP-UX hosts. With True it converts the user's pattern before it
	''' goes into SQL; with False it converts column values read back. The constructor sets its
	''' mode.
	''' </summary>
	Private CharTranslate As New clsCharTranslation

	''' <summary>
	''' Height that shows five rows of the grid, based on the display height of row 0.
	''' </summary>
	Friend ReadOnly Property ExpandedHeight() As Integer
		Get
			ExpandedHeight = fgData.Rows(0).HeightDisplay * 5
		End Get

	End Property

	''' <summary>
	''' Registry key for options of the current outer search type. The enum is appended as its
	''' number, so each search type keeps its own key.
	''' </summary>
	Friend ReadOnly Property RegistryKey() As String

		Get
			RegistryKey = Registry_Key & mSearchType
		End Get

	End Property

	Friend Property AssetLedger() As String

		Get
			AssetLedger = mstrAssetLedger
		End Get

		Set(ByVal Value As String)
			mstrAssetLedger = Value
		End Set

	End Property

	Friend Property Company() As String

		Get
			Company = mstrCompany
		End Get

		Set(ByVal Value As String)
			mstrCompany = Value
		End Set

	End Property

	Friend Property SubLedgersAllowed() As String

		Get
			SubLedgersAllowed = mstrSubLedgersAllowed
		End Get

		Set(ByVal Value As String)
			mstrSubLedgersAllowed = Value
		End Set

	End Property

	Friend Property SearchMode() As SearchModes

		Get
			SearchMode = mSearchMode
		End Get

		Set(ByVal Value As SearchModes)
			mSearchMode = Value
		End Set

	End Property

	''' <summary>
	''' Setting this property lays out the panels for the chosen search, loads saved options,
	''' resizes the host through ResizeForm and refreshes the Find button. Order matters: each panel
	''' is placed below the previous one, so the later SetBounds calls read positions set just
	''' before them.
	''' </summary>
	Friend Property SearchType() As SearchTypes
		Get
			SearchType = mSearchType
		End Get

		Set(ByVal value As SearchTypes)
			Dim lngLedger As Integer
			Dim sControlsPerRow As Short

			' Account searches keep SEARCH_TYPE_ACCOUNT as the outer type and store the
			' nominal/subledger choice as a sub type. Every other search replaces mSearchType
			' directly.
			If mSearchType = SearchTypes.SEARCH_TYPE_ACCOUNT Then
				mSubSearchType = value
			Else
				mSearchType = value
			End If

			' The Select works on the new value, while the If tests inside it read mSearchType.
			' Under an account search, mSearchType is still ACCOUNT at this point.
			Select Case value

				Case SearchTypes.SEARCH_TYPE_ACCOUNT
					With pnlAccount_All
						.SetBounds(.Left, 20, .Width, .Height)
						.Visible = True
					End With

					' Passing NONE makes RegLoadOptions use mSearchType, now ACCOUNT. It restores
					' the Nominal/Subledger radio buttons. When that changes a radio button,
					' optAccountType_CheckedChanged sets SearchType again with the sub type.
					RegLoadOptions(SearchTypes.SEARCH_TYPE_NONE)

					Me.Text = "FMA Account Search"

				Case SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT, SearchTypes.SEARCH_TYPE_SUBLEDGER_DEBTORS, SearchTypes.SEARCH_TYPE_SUBLEDGER_CREDITORS
					' When mSearchType is ACCOUNT here, none of the three title tests below match,
					' so the form keeps the "FMA Account Search" title set earlier.
					If mSearchType = SearchTypes.SEARCH_TYPE_NONE Then
						With pnlAccountLedgers
							.SetBounds(.Left, pnlAccount_All.Top + pnlAccount_All.Height, .Width, .Height)
							.Visible = True
						End With
					Else
						If mSearchType = SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT Then
							Me.Text = "FMA Subledger Account Search"
						ElseIf mSearchType = SearchTypes.SEARCH_TYPE_SUBLEDGER_CREDITORS Then
							Me.Text = "FMA Subledger Creditor Account Search"
						ElseIf mSearchType = SearchTypes.SEARCH_TYPE_SUBLEDGER_DEBTORS Then
							Me.Text = "FMA Subledger Debtor Account Search"
						End If

						With pnlAccountLedgers
							.SetBounds(.Left, .Top, .Width, .Height)
							.Visible = True
						End With
					End If

					' Range, search string, postcode/phone and status panels are stacked in this
					' order, each placed at the previous panel's bottom edge. grpSearch is then
					' given a height that ends 3 pixels below pnlStatus.
					With pnlAccountSearchRange
						.SetBounds(.Left, pnlAccountLedgers.Top + pnlAccountLedgers.Height, .Width, .Height)
						.Visible = True
					End With

					With pnlSearchString
						.SetBounds(.Left, pnlAccountSearchRange.Top + pnlAccountSearchRange.Height, .Width, .Height)
					End With

					lblSearchString.Text = "&For:"

					With pnlAccountSubLedgerPCodePhone
						.SetBounds(.Left, pnlSearchString.Top + pnlSearchString.Height, .Width, .Height)
						.Visible = True
					End With

					With pnlStatus
						.SetBounds(.Left, pnlAccountSubLedgerPCodePhone.Top + pnlAccountSubLedgerPCodePhone.Height, .Width, .Height)
					End With

					With grpSearch
						.SetBounds(.Left, .Top, .Width, pnlStatus.Top + pnlStatus.Height + 3)
					End With

					' Only SEARCH_TYPE_SUBLEDGERACCOUNT has a case in RegLoadOptions. For the
					' debtor and creditor variants this call loads nothing.
					RegLoadOptions(value)

					' The Or mixes a Boolean with the integer Len, so the test passes when the
					' type is a debtor/creditor variant or when an allowed-ledger list was given.
					' In those cases the user cannot change the Creditors/Debtors choice. A fixed
					' debtor or creditor search ticks its own box.
					If (value <> SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT) Or Len(mstrSubLedgersAllowed) Then
						chkAccountCreditors.Enabled = False
						chkAccountDebtors.Enabled = False
						If value = SearchTypes.SEARCH_TYPE_SUBLEDGER_DEBTORS Then
							chkAccountDebtors.CheckState = System.Windows.Forms.CheckState.Checked
						ElseIf value = SearchTypes.SEARCH_TYPE_SUBLEDGER_CREDITORS Then
							chkAccountCreditors.CheckState = System.Windows.Forms.CheckState.Checked
						End If
					End If

					Dim Controls As New clsControls

					Controls.Container = pnlAccountLedgers
					Controls.Control = chkAccountLedger_1

					' Ledger slots 1 to 9 map to gLedgers(1..9) and to chkAccountLedger_1.._9
					' through clsControls. A ledger is disabled and unticked if it is unused or of
					' the wrong kind for a fixed debtor or creditor search.
					For lngLedger = 1 To 9
						If gLedgers(lngLedger) = LedgerTypes.LEDGER_TYPE_UNUSED Or (value = SearchTypes.SEARCH_TYPE_SUBLEDGER_CREDITORS And gLedgers(lngLedger) <> LedgerTypes.LEDGER_TYPE_CREDITORS) Or (value = SearchTypes.SEARCH_TYPE_SUBLEDGER_DEBTORS And gLedgers(lngLedger) <> LedgerTypes.LEDGER_TYPE_DEBTORS) Then
							Controls.Enabled(lngLedger, False)
							Controls.Checked(lngLedger, False)
						ElseIf Len(mstrSubLedgersAllowed) Then
							' InStr converts the ledger number to text and looks for it in the
							' allowed list. For example, with "25" ledger 5 is ticked and ledger 3
							' is disabled. If the list has one digit, that ledger is ticked and
							' locked.
							If InStr(mstrSubLedgersAllowed, lngLedger) = 0 Then
								Controls.Enabled(lngLedger, False)
								Controls.Checked(lngLedger, False)
							Else
								Controls.Checked(lngLedger, True)
								If Len(mstrSubLedgersAllowed) = 1 Then Controls.Enabled(lngLedger, False)
							End If
						Else
							' With no allowed-ledger list, debtor and creditor searches start with
							' every matching ledger ticked. A general subledger search leaves the
							' ticks as RegLoadOptions restored them.
							If value <> SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT Then
								Controls.Checked(lngLedger, True)
							Else
								'Do NOT check any boxes.
							End If
						End If
					Next lngLedger

				Case SearchTypes.SEARCH_TYPE_NOMINALACCOUNT
					' Stacks only the search string and status panels. Under an account search,
					' the string panel moves to the top of the group and the title changes to the
					' nominal one.
					If mSearchType = SearchTypes.SEARCH_TYPE_NONE Then
						If pnlAccountLedgers.Visible Then
							pnlAccountLedgers.Visible = False
							pnlAccountSearchRange.Visible = False
							pnlAccountSubLedgerPCodePhone.Visible = False
						End If

						With pnlSearchString
							.SetBounds(.Left, pnlAccount_All.Top + pnlAccount_All.Height, .Width, .Height)
						End With
					Else
						Me.Text = "FMA Nominal Account Search"

						With pnlSearchString
							.SetBounds(.Left, 20, .Width, .Height)
						End With
					End If

					With pnlStatus
						.SetBounds(.Left, pnlSearchString.Top + pnlSearchString.Height, .Width, .Height)
					End With

					With grpSearch
						.SetBounds(.Left, .Top, .Width, pnlStatus.Top + pnlStatus.Height + 3)
					End With

					lblSearchString.Text = "Search &for:"

					RegLoadOptions(value)

				' Cost centre, project and A-code searches share the one-row layout applied after
				' the Select. Fixed asset searches share the two-row layout, which adds the asset
				' ledger row.
				Case SearchTypes.SEARCH_TYPE_COSTCENTRE
					Me.Text = "FMA Cost Centre Search"
					sControlsPerRow = 1

				Case SearchTypes.SEARCH_TYPE_PROJECT
					Me.Text = "FMA Project Search"
					sControlsPerRow = 1

				Case SearchTypes.SEARCH_TYPE_ACODE
					Me.Text = "FMA A-Code Search"
					sControlsPerRow = 1

				Case SearchTypes.SEARCH_TYPE_FIXEDASSETCODE12
					Me.Text = "FMA Fixed Asset Search"
					sControlsPerRow = 2

				' For the 9-character asset search, the ledger comes from the AssetLedger
				' property. The text box is restyled as read-only plain text, taken out of the tab
				' order, and its description is looked up at once.
				Case SearchTypes.SEARCH_TYPE_FIXEDASSETCODE9
					Me.Text = "FMA Fixed Asset Search"
					With txtAssLedger
						.Top = lblAssLedger.Top
						.Text = AssetLedger
						.ReadOnly = True
						.BackColor = System.Drawing.SystemColors.Control
						.ForeColor = System.Drawing.SystemColors.ControlText
						.BorderStyle = System.Windows.Forms.BorderStyle.None
						.TabStop = False
						.TabIndex = 99
						PopulateAssetLedgerDescription()
					End With
					sControlsPerRow = 2

			End Select

			' sControlsPerRow stays 0 for account, subledger and nominal types, which were laid
			' out inside the Select. For those types this block and the next are skipped.
			If sControlsPerRow = 1 Then
				' Per-search adjustments
				With pnlSearchString
					.SetBounds(.Left, 20, .Width, .Height)
				End With

				With pnlStatus
					.SetBounds(.Left, pnlSearchString.Top + pnlSearchString.Height, .Width, .Height)
				End With

				With grpSearch
					.SetBounds(.Left, .Top, .Width, pnlStatus.Top + pnlStatus.Height + 3)
				End With

				lblSearchString.Text = "Search &for:"

				' The type has already been stored in mSearchType, so loading with the default
				' reads that key. Only account and subledger types restore anything.
				RegLoadOptions()
			ElseIf sControlsPerRow = 2 Then
				' Asset searches put the ledger row at the top of the group and the search string
				' below it.
				With pnlAssLedger
					.SetBounds(.Left, 20, .Width, .Height)
					.Visible = True
				End With

				With pnlSearchString
					.SetBounds(.Left, pnlAssLedger.Top + pnlAssLedger.Height, .Width, .Height)
				End With

				With pnlStatus
					.SetBounds(.Left, pnlSearchString.Top + pnlSearchString.Height, .Width, .Height)
				End With

				With grpSearch
					.SetBounds(.Left, .Top, .Width, pnlStatus.Top + pnlStatus.Height + 3)
				End With

				lblSearchString.Text = "Search &for:"

				RegLoadOptions()
			End If

			' The grid container always sits 10 pixels below the group box. Its top is reported as
			' the height the host needs to show the criteria.
			With pnlGridContain
				.SetBounds(.Left, grpSearch.Top + grpSearch.Height + 10, .Width, .Height)
				RaiseEvent ResizeForm(640, .Top)
			End With

			' Run last so the Find button reflects the checkbox states that were just loaded or
			' forced.
			EnableFind()

		End Set

	End Property

	''' <summary>
	''' Subledger searches, including an account search whose sub type is subledger, need Creditors
	''' or Debtors ticked before Find is enabled. All other searches always allow Find.
	''' CheckBox.Checked is also True for the Indeterminate state, so a partly ticked ledger group
	''' still counts.
	''' </summary>
	Private Sub EnableFind()

		Dim blnEnabled As Boolean

		blnEnabled = False

		If (mSearchType = SearchTypes.SEARCH_TYPE_ACCOUNT And mSubSearchType = SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT) Or mSearchType = SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT Or mSearchType = SearchTypes.SEARCH_TYPE_SUBLEDGER_CREDITORS Or mSearchType = SearchTypes.SEARCH_TYPE_SUBLEDGER_DEBTORS Then
			If chkAccountCreditors.Checked Or chkAccountDebtors.Checked Then
				blnEnabled = True
			End If
		Else
			blnEnabled = True
		End If

		btnFindNow.Enabled = blnEnabled

	End Sub

	''' <summary>
	''' Called by the host when it is shown and after a cancelled search. It focuses the search
	''' text, or, if that is empty, the first non-empty field among postcode, VAT number and phone,
	''' and selects all of that field's text.
	''' </summary>
	Friend Sub Activated()

		Dim ctlFocus As TextBox

		If txtSearchString.Visible = True Then
			ctlFocus = txtSearchString
			If Len(txtSearchString.Text) = 0 Then
				If Len(txtAccountPostcode.Text) > 0 Then
					ctlFocus = txtAccountPostcode
				ElseIf Len(txtVATReg.Text) > 0 Then
					ctlFocus = txtVATReg
				ElseIf Len(txtAccountPhone.Text) > 0 Then
					ctlFocus = txtAccountPhone
				End If
			End If
			'Select all of the text:
			With ctlFocus
				.Focus()
				.SelectionStart = 0
				.SelectionLength = Len(.Text)
			End With
		End If

	End Sub

	' Click the new search button.
	Private Sub btnNewSearch_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnNewSearch.Click

		' Column widths are saved before pnlGridContain is hidden. Hiding the container makes
		' fgData report Visible False, and RegSaveColumns writes nothing then.
		RegSaveColumns()

		RaiseEvent StatusInfo("")

		pnlGridContain.Visible = False

		txtSearchString.Text = ""

		' Subledger criteria go back to a name-only search with empty postcode, VAT and phone
		' fields. Ledger ticks and status boxes are kept.
		If SearchTypeIsSubledger(mSearchType) Or (mSearchType = SearchTypes.SEARCH_TYPE_ACCOUNT And SearchTypeIsSubledger(mSubSearchType)) Then
			optAccountSearchWithin_0.Checked = True

			txtAccountPostcode.Text = ""
			txtVATReg.Text = ""
			txtAccountPhone.Text = ""
		End If

		AutoSetFocus()

		RaiseEvent NewSearchClicked()

	End Sub

	''' <summary>
	''' Builds one SQL statement from the criteria, runs it through GetView, and post-processes the
	''' rows. It then binds the sorted view to fgData. While the search runs, the controls are
	''' disabled and DoEvents lets btnStop set mblnSearchCancelled, which is checked between stages.
	''' </summary>
	Private Sub btnFindNow_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnFindNow.Click

		Dim CSQL As String
		Dim USQL As String
		Dim MSQL As String
		Dim SSQL As String
		Dim iStatus As Integer
		Dim lngRecCount As Integer
		Dim lngLedger As Integer
		Dim clsControls As New clsControls
		Dim strAllLedgers As String
		Dim blnAssLedgerError As Boolean
		Dim dwOrigSearchType As SearchTypes

		On Error GoTo ErrHandler


		' Save vars.
		' ~~~~~~~~~~
		dwOrigSearchType = IIf(mSearchType = SearchTypes.SEARCH_TYPE_NONE, mSubSearchType, mSearchType)
		' Options are saved before the query, so the criteria survive even if the search fails.
		RegSaveOptions()


		' Prepare statements.
		' ~~~~~~~~~~~~~~~~~~~
		If dwOrigSearchType = SearchTypes.SEARCH_TYPE_FIXEDASSETCODE12 Then
			' Runs the same check as leaving the ledger box, which also pads the ledger to three
			' digits. If the check cancels, the search stops before any control is disabled.
			Dim ValidateArgs As New CancelEventArgs(blnAssLedgerError)
			txtAssLedger_Validating(txtAssLedger, ValidateArgs)
			blnAssLedgerError = ValidateArgs.Cancel
			If blnAssLedgerError Then
				txtAssLedger.Focus()
				Exit Sub
			End If
		End If

		' USQL is the upper-case LIKE pattern. MSQL, the lower-case copy, is only built on HP-UX
		' hosts, so every "Lower(...) Like" clause below appears only there. Both are Nothing when
		' the text holds no character other than wildcards.
		USQL = UserStringToSQL(txtSearchString.Text)
		If (gApp.HostType = HostTypes.HOST_HPUX) Then
			MSQL = UserStringToSQL(txtSearchString.Text, False)
		End If

		' Analysis searches pass their mode letter, so the status filter tests ANALYSIS_TYPE_ST
		' rather than STATUS. iStatus comes back non-zero only when no status filter applies, and
		' then a STATUS column is added to the select.
		Select Case dwOrigSearchType
			Case SearchTypes.SEARCH_TYPE_COSTCENTRE
				CreateStatusSQL(iStatus, SSQL, "C")
			Case SearchTypes.SEARCH_TYPE_PROJECT
				CreateStatusSQL(iStatus, SSQL, "P")
			Case SearchTypes.SEARCH_TYPE_ACODE
				CreateStatusSQL(iStatus, SSQL, "A")
			Case Else
				CreateStatusSQL(iStatus, SSQL)
		End Select

		Select Case dwOrigSearchType
			' Account number is character 4 of G01_DBKEY, a dot, then characters 5 to 10. For
			' example, "2" and "123456" give "2.123456". Rows must have "00" in characters 11-12
			' and the company in characters 1-3.
			Case SearchTypes.SEARCH_TYPE_NOMINALACCOUNT


				' NOMINAL ACCOUNT
				' ~~~~~~~~~~~~~~~

				CSQL = "Select ACCOUNT_NAME, Substring(G01_DBKEY,4,1) || '.' || Substring(G01_DBKEY,5,6) As ACCOUNT_NUMBER "
				If iStatus Then CSQL = CSQL & DecodeStatusSQL()
				CSQL = CSQL & " FROM EUROBS.ESPG01N WHERE Substring(G01_DBKEY,11,2) = '00' AND Substring(G01_DBKEY,1,3) = '" & mstrCompany & "' "

				If Len(USQL) Then
					CSQL = CSQL & "And (Upper(ACCOUNT_NAME) Like '" & USQL & "' "
					If Len(MSQL) Then CSQL = CSQL & "Or Lower(ACCOUNT_NAME) Like '" & MSQL & "' "
					CSQL = CSQL & ") "
				End If

				' SSQL for non-analysis searches already starts with "And", or is empty when all
				' three status boxes are ticked.
				CSQL = CSQL & SSQL

			' Subledger rows are joined to three MASAS records, numbers 11, 12 and 50, as outer
			' joins. The first two are appended to NAME_ADDRESS and the first 15 characters of the
			' third form VAT_REG_NO. The Windows query uses IsNull so that a missing part does not
			' blank the whole address.
			Case SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT, SearchTypes.SEARCH_TYPE_SUBLEDGER_DEBTORS, SearchTypes.SEARCH_TYPE_SUBLEDGER_CREDITORS


				' SUBLEDGER ACCOUNT
				' ~~~~~~~~~~~~~~~~~
				If (gApp.HostType = HostTypes.HOST_HPUX) Then
					CSQL = "Select ACCOUNT_NAME, NAME_ADDRESS || M1.Masas_Data || M2.Masas_Data As NAME_ADDRESS, POSTCODE, TELEPHONE, Substring(M3.Masas_Data,1,15) ""VAT_REG_NO"", Substring(EUROBS.ESPG01.G01_DBKEY,4,1) || '.' || Substring(EUROBS.ESPG01.G01_DBKEY,5,6) As ACCOUNT_NUMBER "
				ElseIf (gApp.HostType = HostTypes.HOST_WINDOWS) Then
					CSQL = "Select ACCOUNT_NAME, IsNull(NAME_ADDRESS,'') + IsNull(M1.Masas_Data,'') + IsNull(M2.Masas_Data,'') As NAME_ADDRESS, POSTCODE, TELEPHONE, Substring(M3.Masas_Data,1,15) ""VAT_REG_NO"", Substring(EUROBS.ESPG01.G01_DBKEY,4,1) || '.' || Substring(EUROBS.ESPG01.G01_DBKEY,5,6) As ACCOUNT_NUMBER "
				End If

				If iStatus Then CSQL = CSQL & DecodeStatusSQL()
				If (gApp.HostType = HostTypes.HOST_WINDOWS) Then
					CSQL = CSQL & " FROM EUROBS.ESPG01 LEFT JOIN EUROBS.MASAS M1 ON EUROBS.ESPG01.G01_DBKEY = M1.G01_DBKEY AND M1.MASAS_REC_NUMBER='11' LEFT JOIN EUROBS.MASAS M2 ON EUROBS.ESPG01.G01_DBKEY = M2.G01_DBKEY AND M2.MASAS_REC_NUMBER='12' LEFT JOIN EUROBS.MASAS M3 ON EUROBS.ESPG01.G01_DBKEY = M3.G01_DBKEY AND M3.MASAS_REC_NUMBER='50'"
				Else
					' HP-UX uses comma joins here; the outer-join (+) conditions are appended
					' after all filters further down.
					CSQL = CSQL & " FROM EUROBS.ESPG01, EUROBS.MASAS M1, EUROBS.MASAS M2, EUROBS.MASAS M3 "
				End If
				CSQL = CSQL & " WHERE Substring(EUROBS.ESPG01.G01_DBKEY,11,2) = '00' " & SSQL

				If Len(USQL) Then
					' Name-only search matches the account name, or NAME_ADDRESS up to and
					' including its first colon. Name-and-address search matches anywhere in
					' NAME_ADDRESS.
					If optAccountSearchWithin_0.Checked Then 'Name.
						CSQL = CSQL & "And (Upper(ACCOUNT_NAME) Like '" & USQL & "' "
						If (gApp.HostType = HostTypes.HOST_HPUX) Then
							CSQL = CSQL & "Or Upper(Substring(NAME_ADDRESS,1,(INSTR(NAME_ADDRESS,':',1,1)))) Like '" & USQL & "' "
						ElseIf (gApp.HostType = HostTypes.HOST_WINDOWS) Then
							CSQL = CSQL & "Or Upper(Substring(NAME_ADDRESS,1,(CHARINDEX(':',NAME_ADDRESS)))) Like '" & USQL & "' "
						End If
					Else 'Name and Address.
						CSQL = CSQL & "And (Upper(ACCOUNT_NAME) Like '" & USQL & "' Or Upper(NAME_ADDRESS) Like '" & USQL & "' "
					End If

					If Len(MSQL) Then
						If optAccountSearchWithin_0.Checked Then 'Name.
							CSQL = CSQL & "Or Lower(ACCOUNT_NAME) Like '" & MSQL & "' "
							' Only reached on HP-UX, because MSQL is empty elsewhere, so the INSTR
							' form is the one needed here.
							CSQL = CSQL & "Or Lower(Substring(NAME_ADDRESS,1,(INSTR(NAME_ADDRESS,':',1,1)))) Like '" & MSQL & "' "
						Else 'Name and Address.
							CSQL = CSQL & "Or Lower(ACCOUNT_NAME) Like '" & MSQL & "' Or Lower(NAME_ADDRESS) Like '" & MSQL & "' "
						End If
					End If

					CSQL = CSQL & ") "

				End If

				' Each ticked ledger adds a COMPANY_LEDGER test made of the company code and the
				' ledger digit. For example, company "001" with ledgers 2 and 5 ticked gives "And
				' (COMPANY_LEDGER = '0012' Or COMPANY_LEDGER = '0015') ". With no ledger ticked,
				' no ledger filter is added.
				With clsControls
					.Container = pnlAccountLedgers
					.Control = chkAccountLedger_1
					For lngLedger = 1 To 9
						If .IsChecked(lngLedger) Then
							If Len(strAllLedgers) Then
								strAllLedgers = strAllLedgers & " Or COMPANY_LEDGER = '" & mstrCompany & lngLedger & "'"
							Else
								strAllLedgers = "And (COMPANY_LEDGER = '" & mstrCompany & lngLedger & "'"
							End If
						End If
					Next lngLedger
				End With
				If Len(strAllLedgers) Then CSQL = CSQL & strAllLedgers & ") "

				' strAllLedgers is reused for each optional filter. Postcode, phone and VAT text
				' go through the same wildcard conversion as the main search, and an empty field
				' adds nothing.
				strAllLedgers = UserStringToSQL(txtAccountPostcode.Text)
				If Len(strAllLedgers) Then strAllLedgers = "And POSTCODE Like '" & strAllLedgers & "' "
				CSQL = CSQL & strAllLedgers

				strAllLedgers = UserStringToSQL(txtAccountPhone.Text)
				If Len(strAllLedgers) Then strAllLedgers = "And TELEPHONE Like '" & strAllLedgers & "' "
				CSQL = CSQL & strAllLedgers

				strAllLedgers = UserStringToSQL(txtVATReg.Text)
				If Len(strAllLedgers) Then strAllLedgers = "And Substring(M3.Masas_Data,1,15) Like '" & strAllLedgers & "' "
				CSQL = CSQL & strAllLedgers
				If (gApp.HostType = HostTypes.HOST_HPUX) Then
					CSQL = CSQL & "And ESPG01.G01_DBKEY = M1.G01_DBKEY (+) And M1.MASAS_REC_NUMBER (+) = '11' "
					CSQL = CSQL & "And ESPG01.G01_DBKEY = M2.G01_DBKEY (+) And M2.MASAS_REC_NUMBER (+) = '12' "
					CSQL = CSQL & "And ESPG01.G01_DBKEY = M3.G01_DBKEY (+) And M3.MASAS_REC_NUMBER (+) = '50' "
				End If
				' Editing is switched on only for subledger results, so the NAME_ADDRESS ellipsis
				' button works. fgData_BeforeEdit cancels editing in every other column.
				fgData.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
				fgData.AllowEditing = True

			Case SearchTypes.SEARCH_TYPE_COSTCENTRE
				'------
				' COST CENTRE.
				'------
				CSQL = "Select ANALYSIS_CD_NAME, Substring(G03_DBKEY,12,5) As ANALYSIS_CODE"
				' Status is read from the second character of ANALYSIS_TYPE_ST, the digit that
				' CreateStatusSQL puts after the mode letter.
				If iStatus Then CSQL = CSQL & DecodeStatusSQL("Substring(ANALYSIS_TYPE_ST,2,1)")

				CSQL = CSQL & " FROM EUROBS.ESPG03D WHERE Substring(G03_DBKEY,2,3) = '" & mstrCompany & "' "

				If Len(USQL) Then
					CSQL = CSQL & "And (Upper(ANALYSIS_CD_NAME) Like '" & USQL & "' "
					If Len(MSQL) Then CSQL = CSQL & "Or Lower(ANALYSIS_CD_NAME) Like '" & MSQL & "' "
					CSQL = CSQL & ") "
				End If
				' For analysis searches SSQL has no leading "And", so it is added here. SSQL is
				' empty only if the Else branch of CreateStatusSQL ran without a mode, which these
				' three types never do.
				CSQL = CSQL & "And Substring(ACCOUNT_PLUS,1,1) = '1'And " & SSQL

			Case SearchTypes.SEARCH_TYPE_PROJECT
				'------
				' PROJECT
				'------
				CSQL = "Select ANALYSIS_CD_NAME, Substring(G03_DBKEY,10,7) As ANALYSIS_CODE "
				If iStatus Then CSQL = CSQL & DecodeStatusSQL("Substring(ANALYSIS_TYPE_ST,2,1)")

				CSQL = CSQL & " FROM EUROBS.ESPG03D WHERE Substring(G03_DBKEY,2,3) = '" & mstrCompany & "' "

				If Len(USQL) Then
					CSQL = CSQL & "And (Upper(ANALYSIS_CD_NAME) Like '" & USQL & "' "
					If Len(MSQL) Then CSQL = CSQL & "Or Lower(ANALYSIS_CD_NAME) Like '" & MSQL & "' "
					CSQL = CSQL & ") "
				End If
				CSQL = CSQL & "And Substring(ACCOUNT_PLUS,1,1) = '1'And " & SSQL

			Case SearchTypes.SEARCH_TYPE_ACODE
				'------
				' A-CODE
				'------
				CSQL = "Select ANALYSIS_CD_NAME, Substring(G03_DBKEY,5,12) As ANALYSIS_CODE "
				If iStatus Then CSQL = CSQL & DecodeStatusSQL("Substring(ANALYSIS_TYPE_ST,2,1)")

				CSQL = CSQL & " FROM EUROBS.ESPG03D WHERE Substring(G03_DBKEY,2,3) = '" & mstrCompany & "' "

				If Len(USQL) Then
					CSQL = CSQL & "And (Upper(ANALYSIS_CD_NAME) Like '" & USQL & "' "
					If Len(MSQL) Then CSQL = CSQL & "Or Lower(ANALYSIS_CD_NAME) Like '" & MSQL & "' "
					CSQL = CSQL & ") "
				End If
				CSQL = CSQL & "And Substring(ACCOUNT_PLUS,1,1) = '1'And " & SSQL

			' With a ledger entered, only the 9-character asset number is returned and rows are
			' filtered on company plus ledger. Without one, the code is the 3-character ledger, a
			' dot, and the asset number.
			Case SearchTypes.SEARCH_TYPE_FIXEDASSETCODE12, SearchTypes.SEARCH_TYPE_FIXEDASSETCODE9
				'------
				' ASSET CODE
				'------
				CSQL = "Select DESCRIPTION, "
				If Len(txtAssLedger.Text) Then
					CSQL = CSQL & "Substring(ASS_KEY,7,9) As ASSET_NUMBER"
				Else
					CSQL = CSQL & "Substring(ASS_KEY,4,3) || '.' || Substring(ASS_KEY,7,9) As ASSET_CODE"
				End If
				If iStatus Then CSQL = CSQL & DecodeStatusSQL()

				CSQL = CSQL & " FROM EUROBS.ESPANS WHERE "
				If Len(txtAssLedger.Text) Then
					CSQL = CSQL & "Upper(Substring(ASS_KEY,1,6)) = '" & mstrCompany & UCase(txtAssLedger.Text) & "' "
					' Only the 12-character search records the typed ledger. SendField later puts
					' it in front of 9-character asset numbers.
					If dwOrigSearchType = SearchTypes.SEARCH_TYPE_FIXEDASSETCODE12 Then
						mstrAssetLedger = txtAssLedger.Text
					End If
				Else
					CSQL = CSQL & "Substring(ASS_KEY,1,3) = '" & mstrCompany & "' "
				End If

				If Len(USQL) Then
					CSQL = CSQL & "And (Upper(DESCRIPTION) Like '" & USQL & "' "
					If Len(MSQL) Then CSQL = CSQL & "Or Lower(DESCRIPTION) Like '" & MSQL & "' "
					CSQL = CSQL & ") "
				End If

				CSQL = CSQL & SSQL

		End Select

		' All SQL above is written once with "Substring" and "||". HP-UX turns "Substring" into
		' "Substr"; other hosts turn "||" into "+". Replace is case-sensitive here, so only the
		' exact word "Substring" changes.
		If (gApp.HostType = HostTypes.HOST_HPUX) Then
			CSQL = Replace(CSQL, "Substring", "Substr")
		Else
			CSQL = Replace(CSQL, "||", "+")
		End If

		With fgData
			' Widths from the previous result are saved before the grid is hidden for the new
			' search.
			If .Visible = True Then RegSaveColumns()
			.Redraw = False
			.Visible = False

			' The criteria and buttons stay disabled until the search ends. Only btnStop is
			' enabled, and DoEvents gives it a chance to be clicked.
			btnNewSearch.Enabled = False
			btnFindNow.Enabled = False
			grpSearch.Enabled = False
			btnStop.Enabled = True
			If pnlGridContain.Visible = False Then pnlGridContain.Visible = True
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			RaiseEvent StatusInfo("Searching...")
		End With

		System.Windows.Forms.Application.DoEvents()

		mdatSearchStarted = Now()

		'Execute SQL:
		Dim poView As DataView
		' GetView runs the statement and returns the rows as a DataView. Cancelling cannot
		' interrupt this call; the flag is only checked after it returns.
		poView = GetView(CSQL)
		If RunningUnderIDE() Then DebugPrint(1)
		System.Windows.Forms.Application.DoEvents()

		' Perform first in-depth investigation of each record to find if the search criteria meets
		' any part of them. This deals with addresses.
		If Not mblnSearchCancelled Then
			' Count is taken before post-processing and is the figure shown in the completion
			' message.
			lngRecCount = poView.Count
			If lngRecCount = 0 Then

				AutoSetFocus()
				RaiseEvent StatusInfo("No records found.")

				grpSearch.Enabled = True
				btnFindNow.Enabled = True
				btnNewSearch.Enabled = True
				btnStop.Enabled = False
			Else

				' Row post-processing runs on HP-UX, to translate characters, and for subledger
				' searches, to decode addresses. Other searches skip it.
				If gApp.HostType = HostTypes.HOST_HPUX Or dwOrigSearchType = SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT Or dwOrigSearchType = SearchTypes.SEARCH_TYPE_SUBLEDGER_CREDITORS Or dwOrigSearchType = SearchTypes.SEARCH_TYPE_SUBLEDGER_DEBTORS Then

					Dim I As Integer
					Dim J As Integer
					Dim StrColName As String

					For I = 0 To poView.Count - 1
						For J = 0 To poView.Table.Columns.Count - 1
							StrColName = poView.Table.Columns(J).ColumnName
							Select Case StrColName
								Case "ACCOUNT_NAME", "NAME_ADDRESS", "POSTCODE", "TELEPHONE", "DESCRIPTION", "ANALYSIS_CD_NAME"
									' Decodes NAME_ADDRESS using the value of the next column. In
									' the subledger select that column is POSTCODE.
									If (poView.Table.Columns(J).ColumnName = "NAME_ADDRESS") Then
										poView.Item(I)(J) = DecodedNameAddress(poView.Item(I)(J), Nothing, poView.Item(I)(J + 1))
									End If
									If (gApp.HostType = HostTypes.HOST_HPUX) Then
										poView(I)(J) = CharTranslate.CharTranslate(poView.Item(I)(J).ToString, False)
									End If
							End Select
						Next J

						' Every 1000 rows (rows 0, 1000, 2000 and so on), messages are pumped so
						' btnStop can work. The loop ends early if it was clicked.
						If (I Mod 1000) = 0 Then
							System.Windows.Forms.Application.DoEvents()
							If mblnSearchCancelled Then Exit For
						End If

					Next I
				End If

				System.Windows.Forms.Application.DoEvents()

				If Not mblnSearchCancelled Then
					' Results are sorted on the first selected column: the account name, the
					' analysis name or the asset description.
					poView.Sort = poView.Table.Columns(0).ColumnName

					If RunningUnderIDE() Then DebugPrint(2)

					System.Windows.Forms.Application.DoEvents()

					If Not mblnSearchCancelled Then
						' Clearing styles drops the alternate-row style from the previous result
						' before the new data is bound.
						fgData.Clear(ClearFlags.Style)
						' Refresh the datasource.
						fgData.DataSource = poView

						System.Windows.Forms.Application.DoEvents()
						If RunningUnderIDE() Then DebugPrint(3)
						System.Windows.Forms.Application.DoEvents()

						If Not mblnSearchCancelled Then
							' Captions, saved widths and row styling are applied, and the grid
							' becomes visible only if rows were returned.
							AfterDataRefresh(dwOrigSearchType)

							If RunningUnderIDE() Then DebugPrint(4)

							grpSearch.Enabled = True
							btnFindNow.Enabled = True
							btnNewSearch.Enabled = True
							btnStop.Enabled = False
							RaiseEvent StatusInfo("Search completed, " & lngRecCount & " record(s) found.")

							If fgData.Visible = True Then
								fgData.Focus()
							End If

							mblnSearchCancelled = False
						End If
					End If
				End If
			End If
		End If

		' Cancelled searches restore the controls without raising FindNowClicked. Activated puts
		' focus back on the criteria.
		If mblnSearchCancelled Then
			mblnSearchCancelled = False
			grpSearch.Enabled = True
			btnFindNow.Enabled = True
			btnNewSearch.Enabled = True
			btnStop.Enabled = False
			RaiseEvent StatusInfo("")
			System.Windows.Forms.Application.DoEvents()
			Me.Cursor = System.Windows.Forms.Cursors.Default

			Activated()
			Exit Sub
		End If

		System.Windows.Forms.Application.DoEvents()

		Me.Cursor = System.Windows.Forms.Cursors.Default
		RaiseEvent FindNowClicked()

		Exit Sub

' On any error the message is shown and the criteria are enabled again. FindNowClicked is not
' raised.
ErrHandler:

		Dim lngErrNumber As Integer
		Dim strErrDesc As String

		lngErrNumber = Err.Number
		strErrDesc = Err.Description

		RaiseEvent StatusInfo("")

		MsgBoxTJ("An error occurred while searching." & vbCrLf & vbCrLf & strErrDesc, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

		grpSearch.Enabled = True
		btnFindNow.Enabled = True
		btnNewSearch.Enabled = True

		AutoSetFocus()

		Me.Cursor = System.Windows.Forms.Cursors.Default

		On Error GoTo 0

	End Sub

	''' <summary>
	''' Only sets the flag. The search handler notices it at its next check after a DoEvents.
	''' </summary>
	Private Sub btnStop_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnStop.Click
		mblnSearchCancelled = True
	End Sub

	''' <summary>
	''' Works out the time elapsed since mdatSearchStarted; it produces no output.
	''' </summary>
	Private Sub DebugPrint(ByVal StepNo As Integer)

		Dim tsElapsed As TimeSpan

		tsElapsed = Now() - mdatSearchStarted

	End Sub

	''' <summary>
	''' Turns user text into a LIKE pattern: "*" becomes "%", "?" becomes "_", and quotes are
	''' doubled. Text with no explicit "*" is wrapped in "%". For example, "smith" gives "%SMITH%",
	''' while "sm*th" gives the anchored "SM%TH". Empty text, or text made only of wildcards such as
	''' "**", returns Nothing.
	''' </summary>
	Private Function UserStringToSQL(ByVal UserString As String, Optional ByVal Upshift As Boolean = True) As Object

		Dim lngCharCount As Integer
		Dim blnWildCards As Boolean
		Dim strChar As String

		If Upshift Then UserString = UCase(UserString) Else UserString = LCase(UserString)

		UserString = Replace(UserString, "*", "%")
		UserString = Replace(UserString, "?", "_")
		' Replacing inverted commas - must duplicate.
		UserString = Replace(UserString, "'", "''")

		' On HP-UX the pattern is converted with CharTranslate before it is embedded in the SQL.
		If (gApp.HostType <> HostTypes.HOST_WINDOWS) Then
			If (gApp.HostType = HostTypes.HOST_HPUX) Then
				UserString = CharTranslate.CharTranslate(UserString, True)
			End If
		End If

		' Looks for at least one character that is not a wildcard. Without one, the pattern would
		' match everything, so no filter is returned.
		For lngCharCount = 1 To Len(UserString)
			strChar = Mid(UserString, lngCharCount, 1)
			If strChar <> "%" And strChar <> "_" Then
				blnWildCards = True
				Exit For
			End If
		Next lngCharCount

		If blnWildCards Then
			' A "?" becomes "_", which is not "%", so "sm?th" is still wrapped and gives
			' "%SM_TH%".
			If InStr(UserString, "%") = 0 Then UserString = "%" & UserString & "%"
			UserStringToSQL = UserString
		Else
			UserStringToSQL = Nothing
		End If

	End Function

	' This procedure returns the required status flag and produces a SQL where string.
	' Status input:
	' Active: 1
	' Closed: 2
	' Inactive: 3
	Private Sub CreateStatusSQL(ByRef ReturnStatus As Integer, ByRef SQLStatus As String, Optional ByVal OraCPAMode As String = "")
		' Status variables
		Dim lngTotalChecked As Integer
		' Returns through ReturnStatus whether a STATUS column should be shown, and through
		' SQLStatus the filter text. The filter starts with "And" for STATUS, but has no "And" in
		' analysis mode. Boxes 1 to 3 are Active, Closed and Inactive, read through clsControls
		' from chkStatus_1 onwards.
		Dim lngCurrentChecked As Integer
		Dim strWorking As String
		Dim clsControls As New clsControls

		' Check number of status variables are ticked.
		clsControls.Container = pnlStatus
		clsControls.Control = chkStatus_1

		For lngCurrentChecked = 1 To 3
			If clsControls.IsChecked(lngCurrentChecked) Then
				lngTotalChecked = lngTotalChecked + 1
			End If
		Next lngCurrentChecked

		' With nothing ticked, Active is ticked on screen and searched, so a search always has a
		' status.
		If lngTotalChecked = 0 Then
			clsControls.Checked(1, True)
			lngTotalChecked = 1
		End If

		' One box ticked: the loop leaves lngCurrentChecked at that box. For example, Closed alone
		' with mode "C" gives "ANALYSIS_TYPE_ST = 'C2'"; without a mode it gives "And Status = '2'
		' ". The status column is suppressed because every row would show the same value.
		If lngTotalChecked = 1 Then
			For lngCurrentChecked = 1 To 3
				If clsControls.IsChecked(lngCurrentChecked) Then
					Exit For
				End If
			Next lngCurrentChecked
			' Use = instead of IN ().
			If Len(OraCPAMode) Then
				strWorking = "ANALYSIS_TYPE_ST = '" & OraCPAMode & lngCurrentChecked & "'"
			Else
				strWorking = "And Status = '" & lngCurrentChecked & "' "
			End If
			lngTotalChecked = 0

		ElseIf lngTotalChecked = 2 Then
			' Use OR instead of IN().
			lngTotalChecked = 0
			' Two boxes ticked: the first found opens the OR and the second closes it. For
			' example, Active and Inactive give "And (STATUS = '1' OR STATUS = '3') ". The status
			' column is suppressed here as well.
			If Len(OraCPAMode) = 0 Then
				strWorking = strWorking & "And ("
			End If
			For lngCurrentChecked = 1 To 3
				If clsControls.IsChecked(lngCurrentChecked) Then
					If lngTotalChecked = 0 Then
						If Len(OraCPAMode) Then
							strWorking = "(ANALYSIS_TYPE_ST = '" & OraCPAMode & lngCurrentChecked & "' OR "
						Else
							strWorking = strWorking & "STATUS = '" & lngCurrentChecked & "' OR "
						End If
						lngTotalChecked = 1
					Else
						If Len(OraCPAMode) Then
							strWorking = strWorking & "ANALYSIS_TYPE_ST = '" & OraCPAMode & lngCurrentChecked & "')"
						Else
							strWorking = strWorking & "STATUS = '" & lngCurrentChecked & "') "
						End If
						Exit For
					End If
				End If
			Next lngCurrentChecked

		Else
			' Return all items.
			If Len(OraCPAMode) Then
				' All three ticked: analysis searches are limited to their mode letter only. Other
				' searches get no status filter at all, and the status column is requested.
				strWorking = "Substring(ANALYSIS_TYPE_ST,1,1) = '" & OraCPAMode & "'"
			End If
			lngTotalChecked = 1
		End If

		ReturnStatus = lngTotalChecked
		SQLStatus = strWorking

	End Sub

	''' <summary>
	''' Adds a STATUS column to the select. Value 1 reads Active, 3 reads Inactive, and any other
	''' value reads Closed.
	''' </summary>
	Private Function DecodeStatusSQL(Optional ByVal Status As String = "STATUS") As String

		DecodeStatusSQL = ", CASE WHEN " & Status & "=1 THEN 'Active' WHEN " & Status & "=3 THEN 'Inactive' ELSE 'Closed' END As STATUS"

	End Function

	''' <summary>
	''' Runs once the view is bound. It loads saved widths and captions the known columns by their
	''' SQL alias, styles alternate rows, and shows the grid only when it has data rows. Errors are
	''' reported in a message box.
	''' </summary>
	Private Sub AfterDataRefresh(ByVal iSearchType As SearchTypes)

		On Error GoTo ErrHandler

		Dim blnColumnLoad As Boolean
		Dim lngCurrentCol As Integer
		Dim sTitle As String

		' Load the column positions from the registry.
		blnColumnLoad = RegLoadColumns()

		With fgData
			' Column 0 is the grid's margin column and is not captioned.
			.Cols(0).Width = 20  ' Margin.
			For lngCurrentCol = 1 To .Cols.Count - 1

				sTitle = UCase(.Cols(lngCurrentCol).Name)
				Select Case sTitle
					Case "ACCOUNT_NAME"
						.Cols(lngCurrentCol).Caption = "Account Name"
					Case "NAME_ADDRESS"
						.Cols(lngCurrentCol).Caption = "Name & Address"
					Case "POSTCODE"
						.Cols(lngCurrentCol).Caption = "Postcode"
					Case "TELEPHONE"
						.Cols(lngCurrentCol).Caption = "Telephone"
					Case "VAT_REG_NO"
						.Cols(lngCurrentCol).Caption = "VAT Reg No"
					Case "ACCOUNT_NUMBER"
						.Cols(lngCurrentCol).Caption = "Account"
					' Following cases easier to process as both are assets.
					Case "ASSET_NUMBER"
						.Cols(lngCurrentCol).Caption = "Asset Number"
					Case "ASSET_CODE"
						.Cols(lngCurrentCol).Caption = "Asset Number"

					Case "DESCRIPTION"
						.Cols(lngCurrentCol).Caption = "Asset Description"
					Case "STATUS"
						.Cols(lngCurrentCol).Caption = "Status"
					Case "ANALYSIS_CODE"
						.Cols(lngCurrentCol).Caption = "Analysis Code"
						' Analysis codes are centred for cost centre and project searches only;
						' A-codes keep the default alignment.
						If mSearchType = SearchTypes.SEARCH_TYPE_COSTCENTRE Or mSearchType = SearchTypes.SEARCH_TYPE_PROJECT Then
							.Cols(lngCurrentCol).Style.TextAlign = TextAlignEnum.CenterCenter
						End If
					Case "ANALYSIS_CD_NAME"
						If mSearchType = SearchTypes.SEARCH_TYPE_COSTCENTRE Then
							.Cols(lngCurrentCol).Caption = "Cost Centre Title"
						ElseIf mSearchType = SearchTypes.SEARCH_TYPE_PROJECT Then
							.Cols(lngCurrentCol).Caption = "Project Title"
						ElseIf mSearchType = SearchTypes.SEARCH_TYPE_ACODE Then
							.Cols(lngCurrentCol).Caption = "A-Code Title"
						End If

				End Select

			Next lngCurrentCol
		End With

		' RegLoadColumns returns True when at least one saved width above 0 was found.
		' AutoSizeCols then runs.
		If blnColumnLoad Then
			fgData.AutoSizeCols()
		End If

		With fgData
			' With data, every second row from the first data row gets the altFrozen back colour
			' in column 1. The loop stops at Count - 2, so with one fixed row and six rows, rows 1
			' and 3 are styled. The first data row is selected and the grid is shown.
			If .Rows.Count > .Rows.Fixed Then
				Dim cs As CellStyle = .Styles.Add("altFrozen")
				cs.BackColor = System.Drawing.Color.FromArgb(213, 255, 200)
				For I As Integer = .Rows.Fixed To .Rows.Count - 2 Step 2
					.SetCellStyle(I, 1, cs)
				Next
				.Select(.Rows.Fixed, 1)
				.Visible = True
			Else
				.Select(0, 1)
			End If

			' Scrolls the selected cell into view and turns drawing back on; drawing was turned
			' off before the search ran.
			.ShowCell(.Row, .Col)
			.Redraw = True
		End With

		Exit Sub

ErrHandler:

		MessageBox.Show("An error occurred while populating the results." & System.Environment.NewLine & System.Environment.NewLine & Err.Description, System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

	End Sub

	''' <summary>
	''' Returns the value of the first key column it finds (account number, analysis code, asset
	''' code or asset number) in the current data row through ReturnField. Dots are removed, so
	''' "2.123456" returns "2123456". Header rows, empty cells and results without a key column
	''' return nothing.
	''' </summary>
	Private Sub SendField()

		Dim strFieldName As String
		Dim strFieldData As String
		Dim lngCurrentField As Integer

		With fgData
			If .Row >= .Rows.Fixed Then

				' Identify the field.
				For lngCurrentField = 1 To .Cols.Count - 1
					Select Case UCase(.Cols(lngCurrentField).Name)
						Case "ACCOUNT_NUMBER", "ANALYSIS_CODE", "ASSET_CODE", "ASSET_NUMBER"
							strFieldName = UCase(.Cols(lngCurrentField).Name)
							Exit For
					End Select
				Next lngCurrentField

				If Len(strFieldName) Then
					If Len(.Rows(.Row)(.Cols(strFieldName).Index).ToString) Then
						strFieldData = .Rows(.Row)(.Cols(strFieldName).Index).ToString.Trim
						If strFieldData.Length Then
							' Dots come from the "ledger.number" format built in the SQL.
							If strFieldData.IndexOf("."c) >= 0 Then strFieldData = strFieldData.Replace(".", "")

							' Prefix the asset ledger for SEARCH_TYPE_FIXEDASSETCODE12:
							If mSearchType = SearchTypes.SEARCH_TYPE_FIXEDASSETCODE12 Then
								' The length test uses the raw cell, so only ASSET_NUMBER values
								' of exactly 9 characters get mstrAssetLedger in front of them.
								' For example, ledger "005" with "000001234" returns
								' "005000001234".
								If Len(.Rows(.Row)(.Cols(strFieldName).Index).ToString) = 9 Then
									strFieldData = mstrAssetLedger & strFieldData
								End If
							End If

							RaiseEvent ReturnField(strFieldData)
						End If
					End If
				End If

			End If
		End With

	End Sub

	Private Sub btnEscape_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnEscape.Click
		RaiseEvent EscapeClicked()
	End Sub

	''' <summary>
	''' Called by the host on close, so the column widths of the visible results are kept for the
	''' next time.
	''' </summary>
	Friend Sub FormClosed()
		RegSaveColumns()
	End Sub

	''' <summary>
	''' Sets captions and places some controls side by side with 10-pixel gaps. Both search types
	''' start as NONE, which the SearchType setter needs so that the first value it receives goes to
	''' mSearchType.
	''' </summary>
	Public Sub New()
		InitializeComponent()

		' Set captions.
		btnFindNow.Text = "Search Now"
		btnNewSearch.Text = "Ne&w Search"
		lblSubledgers.Text = "Subledgers"
		chkAccountCreditors.Text = "&Creditors"
		chkAccountDebtors.Text = "&Debtors"
		lblAssLedger.Text = "Asset &Ledger:"
		lblSearch.Text = "Search:"
		optAccountSearchWithin_0.Text = "Na&me:"
		optAccountSearchWithin_1.Text = "Name and &Address"
		With optAccountSearchWithin_1
			.SetBounds(optAccountSearchWithin_0.Left + optAccountSearchWithin_0.Width + 10, .Top, .Width, CInt(.HasChildren))
		End With
		optAccountType_0.Text = "&Nominal Ledger"
		optAccountType_1.Text = "&Subledger(s)"
		With optAccountType_1
			.SetBounds(optAccountType_0.Left + optAccountType_0.Width + 10, .Top, .Width, CInt(.HasChildren))
		End With

		lblStatus.Text = "Stat&us:"
		chkStatus_1.Text = "Active"
		chkStatus_2.Text = "Closed"
		chkStatus_3.Text = "Inactive"
		With chkStatus_3
			.SetBounds(chkStatus_1.Left + chkStatus_1.Width + 10, .Top, .Width, CInt(.HasChildren))
		End With
		With chkStatus_2
			.SetBounds(chkStatus_3.Left + chkStatus_3.Width + 10, .Top, .Width, CInt(.HasChildren))
		End With

		lblPostcode.Text = "&Postcode:"
		lblTelephone.Text = "&Telephone:"
		lblVAT.Text = "&V.A.T. No.:"
		With txtVATReg
			.SetBounds(lblVAT.Left + lblVAT.Width + 10, .Top, .Width, CInt(.HasChildren))
		End With
		With lblTelephone
			.SetBounds(txtVATReg.Left + txtVATReg.Width + 10, .Top, .Width, CInt(.HasChildren))
		End With
		With txtAccountPhone
			.SetBounds(lblTelephone.Left + lblTelephone.Width + 10, .Top, .Width, CInt(.HasChildren))
		End With

		' Chooses the TJ_Ansi mode, then makes one call with an empty string before any search
		' uses the translator.
		CharTranslate.SetTranslationMode(clsCharTranslation.CharTranslationModes.TJ_Ansi)
		CharTranslate.CharTranslate("", False)

		mSearchType = SearchTypes.SEARCH_TYPE_NONE
		mSubSearchType = SearchTypes.SEARCH_TYPE_NONE

	End Sub


	''' <summary>
	''' Keeps pnlButtons 10 pixels from the right edge and gives grpSearch the rest of the width,
	''' minus its left margin on both sides. The ledger and status panels stretch to the group's
	''' width, and the grid container fills everything below the group.
	''' </summary>
	Private Sub ucFMASearch_Resize(sender As Object, e As EventArgs) Handles Me.Resize
		' Make enough room for the buttons.
		Dim lngOffset As Long

		With pnlButtons
			.SetBounds(Width - .Width - 10, .Top, .Width, .Height)
			lngOffset = .Width + 10
		End With

		' Make the group box as long as needed.
		With grpSearch
			.SetBounds(.Left, .Top, Width - lngOffset - .Left * 2, .Height)
		End With

		' Stretch all of the panel containing the subledger checkboxes.
		With pnlAccountLedgers
			.SetBounds(.Left, .Top, grpSearch.Width - .Left * 2, .Height)
			tjclAccountLedgers1.Width = .Width
			tjclAccountLedgers2.Width = .Width
		End With

		' Stretch all of the status panel.
		With pnlStatus
			.SetBounds(.Left, .Top, grpSearch.Width - .Left * 2, .Height)
			tjclStatus.Width = .Width
		End With


		' Sort out the bottom part of the screen and the grid.
		With pnlGridContain
			' Same top rule as in the SearchType setter: 10 pixels below grpSearch, with height
			' running to the bottom of the control.
			.SetBounds(.Left, grpSearch.Top + grpSearch.Height + 10, Width - .Left * 2, Height - .Top)
		End With

		With fgData
			.SetBounds(.Left, .Top, pnlGridContain.Width, pnlGridContain.Height)
		End With

	End Sub

	''' <summary>
	''' Saves the options under the current key, then switches the sub type. Because mSearchType is
	''' ACCOUNT, the setter stores the new value in mSubSearchType. Switching raises CheckedChanged
	''' on both radio buttons, so this runs once for each.
	''' </summary>
	Private Sub optAccountType_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles optAccountType_0.CheckedChanged, optAccountType_1.CheckedChanged
		RegSaveOptions()
		If optAccountType_0.Checked Then
			SearchType = SearchTypes.SEARCH_TYPE_NOMINALACCOUNT
		Else
			SearchType = SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT
		End If
		' The setter moves and shows panels, so the resize logic is run again to stretch them to
		' the current width.
		ucFMASearch_Resize(Me, Nothing)
		System.Windows.Forms.Application.DoEvents()
		AutoSetFocus()
	End Sub

	''' <summary>
	''' Handles both Creditors and Debtors. Ticking or unticking one of them copies its state to
	''' every ledger of that type in gLedgers. Clicks that leave a box Indeterminate change no
	''' ledger. The guard flag blocks the per-ledger handler while the copy runs.
	''' </summary>
	Private Sub chkAccountCreditors_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkAccountDebtors.Click, chkAccountCreditors.Click

		Dim clsControls As New clsControls
		Dim iLoop As Integer

		EnableFind()

		If Not mblnDontAllowLedgerClick Then
			If eventSender.CheckState <> System.Windows.Forms.CheckState.Indeterminate Then
				mblnDontAllowLedgerClick = True
				clsControls.Container = pnlAccountLedgers

				clsControls.Control = chkAccountLedger_1
				For iLoop = 1 To 9
					' And binds tighter than Or, so this reads: a creditor ledger when Creditors
					' was clicked, or a debtor ledger when Debtors was clicked.
					If gLedgers(iLoop) = LedgerTypes.LEDGER_TYPE_CREDITORS And eventSender.name = "chkAccountCreditors" Or gLedgers(iLoop) = LedgerTypes.LEDGER_TYPE_DEBTORS And eventSender.name = "chkAccountDebtors" Then
						clsControls.SetCheckState(iLoop, eventSender.CheckState)
					End If
				Next iLoop
				mblnDontAllowLedgerClick = False
			End If
		End If

	End Sub

	''' <summary>
	''' Recomputes the Creditors or Debtors box from the ledgers of the clicked ledger's type. None
	''' ticked gives Unchecked, all ticked gives Checked, and some gives Indeterminate. For example,
	''' 2 of 3 creditor ledgers ticked gives Indeterminate. Ledgers of any other type leave both
	''' boxes alone.
	''' </summary>
	Private Sub chkAccountLedger_1_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkAccountLedger_9.Click, chkAccountLedger_8.Click, chkAccountLedger_7.Click, chkAccountLedger_6.Click, chkAccountLedger_5.Click, chkAccountLedger_4.Click, chkAccountLedger_3.Click, chkAccountLedger_2.Click, chkAccountLedger_1.Click

		Dim lngLedgerNo As Integer
		Dim chkLedger As New System.Windows.Forms.CheckBox
		Dim clsControls As New clsControls
		Dim lngLoop As Integer
		Dim lngFoundLedgerCount As Integer
		Dim lngCheckedCount As Integer

		' The ledger number is the last character of the control name, so chkAccountLedger_7 gives
		' ledger 7. This holds for single-digit ledgers only.
		If Not mblnDontAllowLedgerClick Then

			' Get this ledger's number.
			lngLedgerNo = Microsoft.VisualBasic.Right(eventSender.name, 1)

			' Determine if this is a creditor or debtor ledger.
			If gLedgers(lngLedgerNo) = LedgerTypes.LEDGER_TYPE_CREDITORS Then
				chkLedger = chkAccountCreditors
			ElseIf (gLedgers(lngLedgerNo) = LedgerTypes.LEDGER_TYPE_DEBTORS) Then
				chkLedger = chkAccountDebtors
			Else
				Exit Sub
			End If

			' Loop round all ledgers to determine whether an associated ledger
			' needs to be enabled.
			clsControls.Container = pnlAccountLedgers
			clsControls.Control = chkAccountLedger_1
			For lngLoop = 1 To 9
				' Account for this ledger?
				If gLedgers(lngLoop) = gLedgers(lngLedgerNo) Then
					lngFoundLedgerCount = lngFoundLedgerCount + 1
					' Is this ledger checked?
					If clsControls.IsChecked(lngLoop) Then lngCheckedCount = lngCheckedCount + 1
				End If
			Next lngLoop

			' Work out the state of the main ledger.
			mblnDontAllowLedgerClick = True
			' The flag is held while the master box changes, so chkAccountCreditors_Click cannot
			' copy the new state back to the ledgers.
			If lngCheckedCount = 0 Then
				chkLedger.CheckState = System.Windows.Forms.CheckState.Unchecked
			ElseIf lngCheckedCount = lngFoundLedgerCount Then
				chkLedger.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkLedger.CheckState = System.Windows.Forms.CheckState.Indeterminate
			End If
			mblnDontAllowLedgerClick = False
			' The Find button depends on the master boxes, which may have just changed.
			EnableFind()
		End If
	End Sub

	Private Sub AutoSetFocus()
		If txtSearchString.Visible = True Then
			txtSearchString.Focus()
		End If
	End Sub

	Private Sub txtAssLedger_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtAssLedger.Enter
		With txtAssLedger
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
	End Sub

	''' <summary>
	''' Accepts an empty ledger, or one made only of the digits 0-9 (ASCII 48-57). Valid input is
	''' padded to three digits, so "5" becomes "005". Any other character shows a message and
	''' cancels, which keeps focus in the box. btnFindNow_Click also calls this directly.
	''' </summary>
	Private Sub txtAssLedger_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAssLedger.Validating
		Dim blnCancel As Boolean = eventArgs.Cancel
		Dim iLoop As Short
		Dim strData As String

		strData = Trim(txtAssLedger.Text)
		If Len(strData) Then
			For iLoop = 1 To Len(strData)
				If Asc(Mid(strData, iLoop, 1)) < 48 Or Asc(Mid(strData, iLoop, 1)) > 57 Then
					MsgBoxTJ("Invalid asset ledger!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					blnCancel = True
					GoTo EventExitSub
				End If
			Next iLoop
			txtAssLedger.Text = strData.PadLeft(3, "0"c)
		End If
EventExitSub:
		eventArgs.Cancel = blnCancel
	End Sub

	Private Sub txtAssLedger_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtAssLedger.TextChanged

	End Sub

	Private Sub txtAssLedger_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAssLedger.Validated
		PopulateAssetLedgerDescription()
	End Sub

	''' <summary>
	''' Shows the ledger's name from FIXED_ASSET_LEDGERS. The label is cleared first and stays empty
	''' unless the text is exactly three digits and exactly one row is found.
	''' </summary>
	Private Sub PopulateAssetLedgerDescription()
		Dim dvOutput As DataView
		Dim strLedger As String

		On Error GoTo ErrHandler


		lblAssetLedgerDesc.Text = ""

		strLedger = txtAssLedger.Text
		If Len(strLedger) <> 3 Then Exit Sub
		If Not IsNumber(strLedger) Then Exit Sub

		dvOutput = GetView("Select ASSET_LEDGER_NAME From FMAVIEW.FIXED_ASSET_LEDGERS Where COMPANY_NUMBER='" & mstrCompany & "' AND ASSET_LEDGER='" & strLedger & "'")

		If dvOutput.Count <> 1 Then Exit Sub

		' Ampersands are doubled so the label shows them as text instead of taking them as
		' access-key markers.
		lblAssetLedgerDesc.Text = Replace(dvOutput.Item(0).Item(0), "&", "&&")

		Exit Sub

ErrHandler:
		MsgBoxTJ("Unable to populate asset ledger description." & vbNewLine & vbNewLine & Err.Description, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


	End Sub

	''' <summary>
	''' Applies the column widths saved for the current search type and returns True if any saved
	''' width is above 0. A saved row height is applied to every data row; errors while setting
	''' heights are ignored.
	''' </summary>
	Private Function RegLoadColumns() As Boolean

		Dim strColumnRegistryKey As String
		Dim lngCurrentCol As Integer
		Dim lngColumnWidth As Integer
		Dim lngRowHeight As Integer

		' Which view to load.
		strColumnRegistryKey = Registry_Key & mSearchType

		' Column widths.
		With My.Computer.Registry
			For lngCurrentCol = 0 To fgData.Cols.Count - 1

				' Registry.GetValue returns the default 0 when the value is missing and Nothing
				' when the key does not exist. Both end up as 0 here and leave the width
				' unchanged.
				lngColumnWidth = .GetValue(strColumnRegistryKey, "Column " & lngCurrentCol & " width", 0)
				If lngColumnWidth > 0 Then
					fgData.Cols(lngCurrentCol).Width = lngColumnWidth
					RegLoadColumns = True
				End If

			Next lngCurrentCol

			' Row option - not widely used right now.
			lngRowHeight = .GetValue(strColumnRegistryKey, "Row height", 0)
		End With

		If lngRowHeight > 0 Then
			With fgData
				On Error Resume Next

				For lngCurrentCol = .Rows.Fixed To .Rows.Count - 1
					.Rows(lngCurrentCol).HeightDisplay = lngRowHeight
				Next lngCurrentCol

			End With

		End If

	End Function

	''' <summary>
	''' Restores saved options for the given type, or for mSearchType when none is given. Only two
	''' types are handled: an account search restores the Nominal/Subledger choice, and a subledger
	''' search restores the search-within choice. For a subledger search with no allowed-ledger
	''' list, it also restores the ledger and master checkbox states.
	''' </summary>
	Private Sub RegLoadOptions(Optional ByVal SearchTypeToLoad As SearchTypes = SearchTypes.SEARCH_TYPE_NONE)

		Dim strKey As String
		Dim clsControls As New clsControls
		Dim lngCurrentCheckBox As Integer

		strKey = RegistryKey

		With My.Computer.Registry

			If SearchTypeToLoad = SearchTypes.SEARCH_TYPE_NONE Then SearchTypeToLoad = mSearchType

			Select Case SearchTypeToLoad

				Case SearchTypes.SEARCH_TYPE_ACCOUNT
					' Defaults to Nominal Ledger when nothing is saved. Setting the radio button
					' can raise optAccountType_CheckedChanged, which re-enters SearchType.
					optAccountType_0.Checked = .GetValue(strKey, "All accounts default search type", True)
					optAccountType_1.Checked = Not optAccountType_0.Checked

				Case SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT
					' optAccountSearchWithin.
					optAccountSearchWithin_0.Checked = .GetValue(strKey, "Search within", True)
					optAccountSearchWithin_1.Checked = Not optAccountSearchWithin_0.Checked

					If Len(mstrSubLedgersAllowed) = 0 Then

						clsControls.Container = pnlAccountLedgers
						clsControls.Control = chkAccountLedger_1
						' Check states are stored as numbers and passed back to SetCheckState. The
						' master boxes are restored last, after the ledgers.
						For lngCurrentCheckBox = 1 To 9
							clsControls.SetCheckState(lngCurrentCheckBox, .GetValue(strKey, "Ledger " & lngCurrentCheckBox, CheckState.Unchecked))
						Next lngCurrentCheckBox

						chkAccountDebtors.CheckState = .GetValue(strKey, "Debtors", CheckState.Unchecked)
						chkAccountCreditors.CheckState = .GetValue(strKey, "Creditors", CheckState.Unchecked)
					Else
						'Leave opened, but disabled.
					End If

			End Select


		End With

	End Sub

	''' <summary>
	''' Writes each column width and the first data row's height under the current search type's
	''' key. It writes only while fgData is visible, so nothing is stored until a search has shown
	''' results.
	''' </summary>
	Private Sub RegSaveColumns()

		Dim strColumnRegistryKey As String
		Dim lngCurrentCol As Integer

		strColumnRegistryKey = Registry_Key & mSearchType

		With My.Computer.Registry

			If fgData.Visible Then
				For lngCurrentCol = 0 To fgData.Cols.Count - 1
					.SetValue(strColumnRegistryKey, "Column " & lngCurrentCol & " width", fgData.Cols(lngCurrentCol).Width, Microsoft.Win32.RegistryValueKind.DWord)
				Next lngCurrentCol
				.SetValue(strColumnRegistryKey, "Row height", fgData.Rows(fgData.Rows.Fixed).HeightDisplay, Microsoft.Win32.RegistryValueKind.DWord)
			End If

		End With

	End Sub

	''' <summary>
	''' Saves options for a subledger type, or for the nominal type. The type is mSubSearchType when
	''' mSearchType is NONE, otherwise mSearchType. Ledger and master states are saved only when no
	''' allowed-ledger list restricts them; the search-within choice is always saved. The type
	''' passed to SetValue decides which options are saved.
	''' </summary>
	Private Sub RegSaveOptions()

		Dim strKey As String
		Dim NewSearchType As SearchTypes
		Dim lngCurrentCheckBox As Integer

		strKey = RegistryKey

		With My.Computer.Registry

			NewSearchType = mSearchType
			If mSearchType = SearchTypes.SEARCH_TYPE_NONE Then NewSearchType = mSubSearchType
			Select Case NewSearchType

				Case SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT, SearchTypes.SEARCH_TYPE_SUBLEDGER_CREDITORS, SearchTypes.SEARCH_TYPE_SUBLEDGER_DEBTORS
					' optAccountSearchWithin.
					If Len(mstrSubLedgersAllowed) = 0 Then
						Dim clsControls As New clsControls
						'ledgers 
						clsControls.Container = pnlAccountLedgers
						clsControls.Control = chkAccountLedger_1
						For lngCurrentCheckBox = 1 To 9
							.SetValue(strKey, "Ledger " & lngCurrentCheckBox, clsControls.GetCheckState(lngCurrentCheckBox), Microsoft.Win32.RegistryValueKind.DWord)
						Next lngCurrentCheckBox

						.SetValue(strKey, "Debtors", chkAccountDebtors.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
						.SetValue(strKey, "Creditors", chkAccountCreditors.CheckState, Microsoft.Win32.RegistryValueKind.DWord)
					Else

						'Do not save registry.

					End If
					.SetValue(strKey, "Search within", optAccountSearchWithin_0.Checked, Microsoft.Win32.RegistryValueKind.DWord)


					If mSearchType = SearchTypes.SEARCH_TYPE_NONE Then
						.SetValue(strKey, "All accounts default search type", optAccountType_0.Checked, Microsoft.Win32.RegistryValueKind.DWord)
					End If

				Case SearchTypes.SEARCH_TYPE_NOMINALACCOUNT
					' Following only exists when reg key being set in the SEARCH_TYPE_NONE search type.
					If mSearchType = SearchTypes.SEARCH_TYPE_NONE Then
						' The default Nominal/Subledger choice is saved only while no outer type
						' has been set.
						.SetValue(strKey, "All accounts default search type", optAccountType_0.Checked, Microsoft.Win32.RegistryValueKind.DWord)
					End If

			End Select

		End With

	End Sub


	''' <summary>
	''' The height of the row the user resized is copied to every data row, so all rows keep one
	''' height. RegSaveColumns later saves it from the first data row.
	''' </summary>
	Private Sub fgData_AfterResizeRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgData.AfterResizeRow

		Dim lngCurrentRow As Integer
		Dim lngTotalRows As Integer

		With fgData
			.Redraw = False
			lngTotalRows = .Rows.Count - 1
			For lngCurrentRow = .Rows.Fixed To lngTotalRows
				.Rows(lngCurrentRow).Height = .Rows(e.Row).HeightDisplay
			Next lngCurrentRow
			.Redraw = True
		End With

	End Sub

	''' <summary>
	''' Cancels editing in every column except NAME_ADDRESS. There, a ComboList of "..." gives the
	''' cell an ellipsis button that raises CellButtonClick, which opens the address drop.
	''' </summary>
	Private Sub fgData_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgData.BeforeEdit
		With fgData
			If e.Col > 0 Then
				Select Case UCase(.Cols(e.Col).Name)
					Case "NAME_ADDRESS"
						.Cols(e.Col).ComboList = "..."
					Case Else
						' Not allowed.
						e.Cancel = True
				End Select
			End If
		End With

	End Sub

	Private Sub fgData_BeforeResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgData.BeforeResizeColumn
		If txtAddressDrop.Visible = True Then txtAddressDrop.Visible = False
		' Hides any open address drop so it does not stay at a stale position, and cancels
		' resizing when the event's row is the last fixed row.
		If e.Row = fgData.Rows.Fixed - 1 Then e.Cancel = True
	End Sub

	Private Sub fgData_BeforeScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles fgData.BeforeScroll
		If txtAddressDrop.Visible = True Then txtAddressDrop.Visible = False
	End Sub

	Private Sub fgData_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles fgData.BeforeSort
		' Remove the drop address before sorting.
		If txtAddressDrop.Visible = True Then txtAddressDrop.Visible = False
	End Sub

	''' <summary>
	''' Toggles a text box under the clicked cell that shows its full value. The drop takes the
	''' column's width and records the column in Tag. If the drop would run past the grid's bottom,
	''' it is placed so its bottom lines up with the cell's bottom, or at the top if there is no
	''' room. For example, with a cell bottom of 300, a drop height of 120 and a grid height of 350,
	''' the drop moves to y = 180.
	''' </summary>
	Private Sub fgData_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgData.CellButtonClick
		' If visible slap an address in it.
		If Me.Visible = True Then

			' Bring out the address.
			' ~~~~~~~~~~~~~~~~~~~~~~
			If txtAddressDrop.Visible Then
				txtAddressDrop.Visible = False
			Else
				Dim rect As System.Drawing.Rectangle
				Dim x As Integer
				Dim y As Integer
				Dim w As Integer
				Dim h As Integer

				txtAddressDrop.Tag = e.Col

				With fgData
					rect = .GetCellRect(e.Row, e.Col)
					x = rect.X
					y = rect.Bottom
					w = .Cols(e.Col).Width
					h = txtAddressDrop.Height
					If y + h > .Height Then
						If y - h < 0 Then
							y = 0
						Else
							y = y - h
						End If
					End If
					txtAddressDrop.SetBounds(x, y, w, h)
					txtAddressDrop.Text = .Rows(e.Row)(e.Col).ToString
				End With

				txtAddressDrop.BringToFront()
				txtAddressDrop.Visible = True
				txtAddressDrop.Focus()

			End If

		End If  ' Visible = true

	End Sub

	''' <summary>
	''' Keeps the host from handling Escape while the drop has focus.
	''' </summary>
	Private Sub txtAddressDrop_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddressDrop.GotFocus
		RaiseEvent EscapeAllowed(False)
	End Sub

	Private Sub txtAddressDrop_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAddressDrop.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Escape Then
			txtAddressDrop.Visible = False
		End If
	End Sub

	''' <summary>
	''' Any move of focus away closes the drop and returns Escape to the host.
	''' </summary>
	Private Sub txtAddressDrop_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddressDrop.LostFocus
		txtAddressDrop.Visible = False
		RaiseEvent EscapeAllowed(True)
	End Sub

	''' <summary>
	''' Tracks whether a double-click should return a field. Over a data cell it is allowed, except
	''' within 20 pixels of the right edge of a NAME_ADDRESS cell, where the ellipsis button sits.
	''' Outside data cells the previous value is kept.
	''' </summary>
	Private Sub fgData_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fgData.MouseMove
		With fgData
			If .MouseRow >= .Rows.Fixed And .MouseCol > 0 Then
				mblnAllowDoubleClick = True
				' Doesn't allow to open the combo.
				If UCase(.Cols(.MouseCol).Name) = "NAME_ADDRESS" Then
					If e.X > .Cols(.MouseCol).Left + .Cols(.MouseCol).WidthDisplay - 20 Then
						mblnAllowDoubleClick = False
					End If
				End If
			End If
		End With
	End Sub

	''' <summary>
	''' Double-clicking a data cell returns the row's key field unless the pointer was last over the
	''' address button.
	''' </summary>
	Private Sub fgData_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgData.DoubleClick
		With fgData
			If .MouseRow >= .Rows.Fixed And .MouseCol > 0 Then
				If mblnAllowDoubleClick Then SendField()
			End If
		End With
	End Sub

	''' <summary>
	''' Enter alone returns the key field of the current row; Enter with a modifier key does not
	''' match KeyData here.
	''' </summary>
	Private Sub fgData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgData.KeyDown
		If e.KeyData = Keys.Enter Then SendField()
	End Sub
End Class
