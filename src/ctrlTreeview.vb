Option Strict On
Option Explicit On

Imports System.Linq
Imports System.Windows.Forms

Friend Class ctrlTreeview
    Inherits System.Windows.Forms.UserControl

    Private _sectionKey As String = "TreeviewControl"
    Private _selectedNode As TreeNode = Nothing
    Private _isLoaded As Boolean = False

    Private _colorBase As System.Drawing.Color = Color.Black
    Private _colorCategory As System.Drawing.Color = Color.DimGray
    Private _colorDocName As System.Drawing.Color = Color.DarkBlue
    Private _colorDesc As System.Drawing.Color = Color.Purple
    Private _colorEnableDocColors As Boolean = True
    Private _colorShowDocColorOption As Boolean = False
    Private _keyField As String = mData.FLD_KEYID
    Private _treeTitle As String = ""
    Private _fldBaseNode As String = ""
    Private _fldLevel1 As String = ""
    Private _fldLevel2 As String = ""
    Private _fldLevel3 As String = ""
    Private _dtTbl As DataTable = Nothing
    ''' <summary>
    ''' Every node built here gets one of these tags, and the selection routines switch on them. A
    ''' node with no tag would make Tag.ToString throw.
    ''' </summary>
    Private _tagBase As String = "base"
    Private _tagLevel1 As String = "L1"
    Private _tagLevel2 As String = "L2"
    Private _tagLevel3 As String = "L3"
    ''' <summary>
    ''' True only between a Collapse click and the next Expand click.
    ''' </summary>
    Private _categoriesExpanded As Boolean = False
    Private _showOutlook As Boolean = False

	Friend Event _DataLoadTreeview(selectedBaseName As String, loadBaseList As Boolean)
    Friend Event _DataAddEditRecord(recordKeyID As String, removeDocument As Boolean, isBaseItem As Boolean)
    Friend Event _DataCopyRecord(recordKeyID As String)
    Friend Event _DocumentOpen(recordKeyID As String, emailDocument As Boolean, addToMailbox As Boolean, openFolderLocation As Boolean)

	'==============================================================================
	'	READ ONLY PROPERTY TO DISPLAY THE LOADED STATUS OF THE UC
	'==============================================================================
	Friend ReadOnly Property IsLoaded As Boolean
		Get
			Return _isLoaded
		End Get
	End Property

	''' <summary>
	''' Used as the base node's Name, and LoadTreeview finds the node again by it. When no node is
	''' found by this name, only the base node is built and the count stays 0.
	''' </summary>
	Friend WriteOnly Property BaseNodeField As String
		Set(value As String)
			_fldBaseNode = value
		End Set
	End Property

	''' <summary>
	''' Level1, Level2 and Level3 name the category, document name and description columns. Each
	''' must exist in the table passed to LoadTreeview, where a missing column throws, and the error
	''' is shown. Level1 and Level2 also form the sort expression, and Level1 forms the filter.
	''' </summary>
	Friend WriteOnly Property Level1Field As String
		Set(value As String)
			_fldLevel1 = value
		End Set
	End Property

	Friend WriteOnly Property Level2Field As String
		Set(value As String)
			_fldLevel2 = value
		End Set
	End Property

	Friend WriteOnly Property Level3Field As String
		Set(value As String)
			_fldLevel3 = value
		End Set
	End Property

	'==============================================================================
	'	INITIALIZE PANEL AND TREEVIEW CONTROLS
	'==============================================================================
	Friend Function InitializeTreeview() As Boolean

		Dim success As Boolean = False

		Try

			TreeView1.AllowDrop = True
			TreeView1.CheckBoxes = False
			ClearTreeviewNodes()

			success = True

		Catch ex As Exception
			ShowErrorMessage(ex)
			success = False
		End Try

		Return success

	End Function

	'==============================================================================
	'	ROUTINE TO SAVE THE NODE STATUS OF ALL NODES LIKE EITHER EXPANDED OR COLLAPSED
	'==============================================================================
	Private Sub NodeStatusSettingsSave()

		Dim nodeCommaList As String = ""

		Dim baseName As String = lblName.Text
		Dim arrList As New List(Of String)

		Try

			If baseName.Length > 0 Then

				Dim selectedNode As TreeNode = Nothing
				Dim levelL1 As TreeNode = Nothing
				Dim levelL2 As TreeNode = Nothing

				'=====================================================================
				'	LOOP THROUGH EACH AND EVERY NODE BEGINNING WITH THE ROOT NODES
				'=====================================================================
				With TreeView1

					For Each selectedNode In .Nodes

						If selectedNode.IsExpanded Then

							'=====================================================================
							'	RECORDS THAT ARE EXPANDED GET SAVED TO THE LIST
							'=====================================================================
							arrList.Add(selectedNode.Text)

						End If

						For Each levelL1 In selectedNode.Nodes

							If levelL1.IsExpanded Then

								'=====================================================================
								'	RECORDS THAT ARE EXPANDED GET SAVED TO THE LIST
								'=====================================================================
								arrList.Add(levelL1.Text)

							End If

							For Each levelL2 In levelL1.Nodes

								If levelL2.IsExpanded Then

									'=====================================================================
									'	RECORDS THAT ARE EXPANDED GET SAVED TO THE LIST
									'=====================================================================
									arrList.Add(levelL2.Text)

								End If

							Next

						Next

					Next

				End With

				' Entries are joined with "|" and matched back by node Text. A node whose text
				' contains "|" cannot be restored, and nodes with the same text at any level share
				' one state. Description nodes are not checked because they have no children.
				nodeCommaList = Join(arrList.ToArray(), "|")
				' The key is the title in lblName, so each tree title keeps its own list.
				gPrefs.UserPrefSave(baseName, "NodesExpanded", nodeCommaList, False)

			End If

		Catch ex As Exception

		Finally
			arrList = Nothing
		End Try

	End Sub

	'==============================================================================
	'	ROUTINE TO APPLY THE SAVED NODE STATUS OF ALL NODES LIKE EITHER EXPANDED OR COLLAPSED
	'==============================================================================
	Private Sub NodeStatusSettingsApply()

		Dim baseName As String = lblName.Text
		Dim nodesList As String = ""
		Dim arrayData As String() = Nothing

		Try

			If baseName.Length > 0 Then

				'=====================================================================
				'	READ THE ARRAY OF SAVED NODE NAMES FROM USER PREFERENCES LIST
				'=====================================================================
				'	THIS LIST WILL CONTAIN THE NODE TEXT VALUE FOR EACH NODE
				'=====================================================================
				nodesList = gPrefs.UserPrefRead(baseName, "NodesExpanded", False)

				Dim selectedNode As TreeNode = Nothing
				Dim levelL1 As TreeNode = Nothing
				Dim levelL2 As TreeNode = Nothing

				'=====================================================================
				'	LOOP THROUGH EACH AND EVERY NODE BEGINNING WITH THE ROOT NODES
				'=====================================================================
				With TreeView1

					' With no saved list, every node is expanded. With a list, nodes are only
					' expanded, never collapsed.
					If nodesList.Length > 0 Then

						'=====================================================================
						'	MULTIPLE NODES FROM THE LAST TIME THE TREEVIEW WAS SELECTED
						'=====================================================================
						arrayData = nodesList.Split("|"c)
						For Each selectedNode In .Nodes

							'=====================================================================
							'	THE BASE NODE ALWAYS GETS EXPANDED ON THE INITIAL LOAD
							'=====================================================================
							If arrayData.Contains(selectedNode.Text) Then
								selectedNode.Expand()
							End If

							For Each levelL1 In selectedNode.Nodes

								If arrayData.Contains(levelL1.Text) Then
									levelL1.Expand()
								End If

								For Each levelL2 In levelL1.Nodes

									If arrayData.Contains(levelL2.Text) Then
										levelL2.Expand()
									End If

								Next

							Next

						Next

					Else
						'=====================================================================
						'	NO EXPANDED  RECORDS FOUND FOR SELECTED TREE
						'=====================================================================
						.ExpandAll()

					End If

				End With

			End If

		Catch ex As Exception

		Finally

			arrayData = Nothing

		End Try

	End Sub

	'==============================================================================
	'	ROUTINE TO CLEAR ALL THE NODES FROM THE TREEVIEW SUITE
	'==============================================================================
	Friend Sub ClearTreeviewNodes()

		On Error Resume Next

		With TreeView1

			.Nodes.Clear()
			.Refresh()

		End With

	End Sub

	'==============================================================================
	'	ADD THE NODES TO THE TREEVIEW FROM THE DATA TABLE
	'==============================================================================
	Private Sub AddBaseNode()

		On Error Resume Next

		Dim baseNode As New TreeNode
		With baseNode

			.NodeFont = New Drawing.Font(Me.Font.Name, Me.Font.Size + 1, FontStyle.Bold)
			.ForeColor = _colorBase
			.ToolTipText = ""
			' The 30 trailing spaces widen the root node so its bold text, one point larger than
			' the tree font, has room and is not clipped. Saved expansion entries match on Text,
			' so the stored root entry carries these spaces too.
			.Text = _treeTitle & Space(30)
			.Tag = _tagBase
			.Name = _fldBaseNode

		End With

		TreeView1.Nodes.Add(baseNode)
		TreeView1.Nodes(0).Expand()

		' Cleared here; LoadTreeview sets it back to True after the nodes are built.
		_isLoaded = False

	End Sub

	Friend Sub LoadTreeview(ByRef thisTbl As DataTable, baseList As List(Of String), lastBaseName As String, lastDocName As String)

		Dim pNode As TreeNode = Nothing
		Dim cNode As TreeNode = Nothing
		Dim lNode As TreeNode = Nothing
		Dim dNode As TreeNode = Nothing
		Dim sortOrder As String = ""
		Dim parentIndex As Integer = 0
		Dim controlIndex As Integer = 0
		Dim categoryIndex As Integer = 0
		Dim documentIndex As Integer = 0
		Dim lineItemIndex As Integer = 0
		Dim lineDescIndex As Integer = 0

		Try

			_dtTbl = thisTbl

			With TreeView1

				.Nodes.Clear()
				.SuspendLayout()
				.ShowNodeToolTips = True
				_treeTitle = lblName.Text

				Dim maxLen2 As Integer = 0

				' An empty title in lblName leaves the tree empty, but it is still marked loaded
				' and shows 0 Documents.
				If _treeTitle.Length > 0 Then

					'=====================================================================
					'	ADD THE BASE NODE THAT IS BASED ON THE COMBOBOX STRING SELECTION
					'=====================================================================
					AddBaseNode()

					'=====================================================================
					'	SET THE COMMON MAX LENGTH FOR ALL THE NODES BESIDES THE BASE NODE
					'=====================================================================
					maxLen2 = CalculateMaxWidthText()

					If _fldLevel1.Length > 0 Then
						sortOrder = _fldLevel1 & " ASC"
					End If
					If _fldLevel2.Length > 0 Then
						sortOrder = sortOrder & ", " & _fldLevel2 & " ASC"
					End If

					If _dtTbl IsNot Nothing Then

						If _dtTbl.Rows.Count > 0 Then

							pNode = .Nodes(_fldBaseNode)
							If pNode IsNot Nothing Then

								' _dtTbl still refers to the caller's table here, so setting Sort
								' changes that table's DefaultView. ToTable then replaces _dtTbl
								' with a sorted copy, and all later reads and CloseTreeview use
								' the copy.
								Dim thisView As DataView = _dtTbl.DefaultView
								thisView.Sort = sortOrder
								_dtTbl = thisView.ToTable()

								'=====================================================================
								' 	BUILD ARRAY OF DISTINCT L1 CATEGORIES
								'=====================================================================
								Dim tbl As DataTable = _dtTbl.DefaultView.ToTable(True, New String() {_fldLevel1})
								' ToTable(True, ...) returns one row per distinct category in
								' first-seen order, which is ascending after the sort.
								If tbl IsNot Nothing Then

									For categoryIndex = 0 To tbl.Rows.Count - 1

										Dim category As String = tbl.Rows(categoryIndex)(_fldLevel1).ToString()
										cNode = pNode.Nodes.Add(category)

										With cNode
											.NodeFont = New Drawing.Font(Me.Font.Name, Me.Font.Size, FontStyle.Bold)
											.ForeColor = _colorCategory
											.ToolTipText = ""
											.Text = category
											.Tag = _tagLevel1
											.Name = category.Replace(" ", "_")
										End With

                                        ' Single quotes are doubled for the filter expression, so
                                        ' a category such as Owner's Files is matched as 'Owner''s
                                        ' Files'. A null category is matched as an empty one. Rows
                                        ' come back in sortOrder.
                                        Dim array() As DataRow = _dtTbl.Select("IsNull(" & _fldLevel1 & ", '') = '" & category.Replace("'", "''") & "'", sortOrder)
										If array IsNot Nothing Then

											For controlIndex = 0 To array.GetUpperBound(0)

												Dim keyData As String = array(controlIndex)(_keyField).ToString()
												Dim controlData As String = array(controlIndex)(_fldLevel2).ToString()

												dNode = cNode.Nodes.Add(controlData)
												With dNode
													.NodeFont = New Drawing.Font(Me.Font.Name, Me.Font.Size, FontStyle.Regular)
													.ForeColor = _colorDocName
													.Text = controlData
													.ToolTipText = ""
													.Tag = _tagLevel2
													' This Name holds the record key.
													' SelectedRecordKeyID reads it here for document
													' nodes and from the parent for description nodes,
													' so each description must stay a direct child of
													' its document node.
													.Name = keyData
												End With

												'=====================================================================
												'	UPDATE THE TOTAL DOCUMENT ITEM COUNT
												'=====================================================================
												lineItemIndex = lineItemIndex + 1

												'=====================================================================
												'	BUILD THE LIST OF RELATED DOCUMENT OR TEXT DESCRIPTIONS
												'=====================================================================
												Dim lineItem As String = array(controlIndex)(_fldLevel3).ToString()

												'=====================================================================
												'	IF LINEITEM IS MISSING, SET A DEFAULT VALUE AND BASE ON THE CARD NAME
												'=====================================================================
												Dim toolTipText As String = ""
												' Example: a Level3 field named Line_Desc gives
												' "Enter Line Desc", which is then shortened like
												' any other text.
												If lineItem.Length = 0 Then
													lineItem = "Enter " & _fldLevel3.Replace("_", " ")
												End If

												ParseDescription(lineItem, toolTipText)

												lNode = dNode.Nodes.Add(lineItem)
                                                With lNode
                                                    .NodeFont = New Drawing.Font(Me.Font.Name, Me.Font.Size, FontStyle.Regular)
                                                    .ForeColor = _colorDesc
                                                    .ToolTipText = toolTipText
                                                    .Text = lineItem
                                                    .Tag = _tagLevel3
                                                    .Name = keyData & "-desc"
                                                End With

											Next

										End If

									Next

								End If

								_isLoaded = True
								' Saved expansion is applied only when the table has rows and the
								' base node was found by name.
								NodeStatusSettingsApply()

							End If

						End If

					End If

				End If

				_isLoaded = True
				.ResumeLayout()
				.Refresh()

			End With

			' Formatted with no decimal places.
			lblCount.Text = FormatNumber(lineItemIndex, 0) & " Documents"

		Catch ex As Exception

			ShowErrorMessage(ex)

		Finally

		End Try

	End Sub

	'==============================================================================
	'	ROUTINE TO CALCULATE THE MAXIMUM SIZE TO SHOW FOR CURRENT FONT SIZE
	'==============================================================================
	Private Function CalculateMaxWidthText() As Integer

		Dim maxLenControl As Integer = 0
		Dim percentageOnLength As Single = 0

		Try

			' Example at the designer font of 9 pt and a tree width of 569: 569 / 100 * 13 =
			' 73.97, which rounds to 74, and 74 - 18 = 56 characters. Font sizes other than 8, 9
			' or 10 leave the percentage at 0, so the result is -18.
			Select Case CInt(Me.Font.Size)

				Case 10
					percentageOnLength = 12
				Case 9
					percentageOnLength = 13
				Case 8
					percentageOnLength = 14.5F

			End Select

			'=====================================================================
			'	DETERMINE THE MAXIMUM AND AVERAGE TEXT WIDTH FOR CONTROL INFORMATION
			'=====================================================================
			maxLenControl = CInt(TreeView1.Width / 100 * percentageOnLength)

			'=====================================================================
			'	SET MAXIMUM LENGTH FOR ALL RECORD NODES
			'=====================================================================
			maxLenControl = maxLenControl - 18

		Catch ex As Exception

		End Try

		Return maxLenControl

	End Function

	''' <summary>
	''' Rewrites both arguments in place. thisDesc becomes the shortened line and always ends in
	''' "...", even when every word fits. thisToolTip becomes the full text wrapped into lines of
	''' about maxLen characters. Splitting on single spaces turns a run of spaces into empty words,
	''' and each still adds one space.
	''' </summary>
	Private Sub ParseDescription(ByRef thisDesc As String, ByRef thisToolTip As String)

		Dim arrayData() As String = thisDesc.Split(CChar(" "))
		Dim textData As String = ""
		Dim maxLen As Integer = CalculateMaxWidthText()

		Try

			'=====================================================================
			'	LOOP THROUGH TEXT STRING ARRAY ADDING WORDS THAT MAY NOT FIT
			'	IN THE SPACE OF THE LINE TEXT, BUT SHOULD FIT IN THE TOOLTIP
			'=====================================================================
			thisDesc = ""
			thisToolTip = ""

			For i As Integer = 0 To arrayData.GetUpperBound(0)

				' A word is added while the shown text is still shorter than maxLen, so the shown
				' text can run past maxLen by one word and a space. After that, words go only to
				' the tooltip. With maxLen 10, "alpha beta gamma" is shown as "alpha beta...".
				If thisDesc.Length < maxLen Then
					thisDesc = thisDesc & arrayData(i) & " "
				End If

				textData = textData & arrayData(i) & " "
				' A tooltip line breaks after the word that brings it to maxLen or more. With
				' maxLen 10, "alpha beta gamma" gives the lines "alpha beta" and "gamma".
				If textData.Length >= maxLen Then

					'=====================================================================
					'	ADD A ROW TO THE TOOLTIP TEXT
					'=====================================================================
					thisToolTip = thisToolTip & textData.Trim & vbNewLine
					textData = ""

				End If

			Next

			If textData.Length > 0 Then
				thisToolTip = thisToolTip & textData.Trim()
			End If

			'=====================================================================
			'	SHOW ELLIPSIS IF TOOLTIP HAS MORE TEXT THEN BASE LINEITEM/DESCRIPTION
			'=====================================================================
			thisDesc = thisDesc.Trim() & "..."

		Catch ex As Exception

		Finally

			arrayData = Nothing

		End Try

	End Sub

	''' <summary>
	''' Drops only the table reference; the nodes stay on screen.
	''' </summary>
	Friend Sub CloseTreeview()

		_dtTbl = Nothing

	End Sub

	Private Sub btnExpand_Click(sender As Object, e As EventArgs) Handles btnExpand.Click

		On Error Resume Next

		' Expanding works in two steps. Right after a Collapse click, only the categories under
		' each root open. At any other time the whole tree opens. The flag is cleared after either
		' path.
		If _categoriesExpanded Then

			With TreeView1

				If .Nodes.Count > 0 Then
					For Each pNode As TreeNode In .Nodes

						For Each clNode As TreeNode In pNode.Nodes
							clNode.Expand()
						Next

					Next

				End If

			End With

		Else
			TreeView1.ExpandAll()
		End If

		_categoriesExpanded = False

	End Sub

	''' <summary>
	''' Collapses everything but keeps the root open, and sets the flag so the next Expand click
	''' opens categories only.
	''' </summary>
	Private Sub btnCollapse_Click(sender As Object, e As EventArgs) Handles btnCollapse.Click

		TreeView1.CollapseAll()

		If TreeView1.Nodes.Count > 0 Then
			TreeView1.Nodes(0).Expand()
			_categoriesExpanded = True
		End If

	End Sub

	''' <summary>
	''' Records whether any category was open, reloads through _DataLoadTreeview, and if so expands
	''' everything afterwards. RaiseEvent runs the handlers before returning, so ExpandAll acts on
	''' the reloaded tree and overrides the saved state applied during the load. Exit For leaves
	''' only the inner loop.
	''' </summary>
	Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click

		On Error Resume Next

		Dim expandAllNodes As Boolean = False

		With TreeView1

			If .Nodes.Count > 0 Then
				For Each pNode As TreeNode In .Nodes

					For Each clNode As TreeNode In pNode.Nodes
						If clNode.IsExpanded Then
							expandAllNodes = True
							Exit For
						End If
					Next

				Next
			End If

			_isLoaded = False
			RaiseEvent _DataLoadTreeview(lblName.Text, True)

			If expandAllNodes Then
				.ExpandAll()
			End If

		End With

	End Sub

	'==============================================================================
	'	PROCEDURE TO SHOW ERROR MESSAGE FOR ALL CATCH STATEMENTS IN THE CODE ROUTINES
	'==============================================================================
	Private Sub ShowErrorMessage(ByRef ex As Exception)

		Dim thisMsg As String = ex.Message & vbNewLine & vbNewLine & ex.ToString()
		MessageBox.Show(thisMsg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)

	End Sub

	Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
		Try

			With TreeView1

				' Only document and description nodes act on a double-click. The node is set to
				' its parent's expanded state, and the host is asked to edit the record.
				If .SelectedNode Is Nothing = False Then

					Select Case .SelectedNode.Tag.ToString
						Case _tagLevel2, _tagLevel3

							.SuspendLayout()
							Dim expandNode As Boolean = .SelectedNode.Parent.IsExpanded
							If expandNode Then
								.SelectedNode.Expand()
							Else
								.SelectedNode.Collapse()
							End If
							AddEditOrRemoveDocument(False, False)
							.ResumeLayout()

						Case Else

					End Select

				End If

			End With

		Catch ex As Exception
			ShowErrorMessage(ex)
		End Try

	End Sub

	Private Sub AddEditOrRemoveDocument(addDocument As Boolean, removeDocument As Boolean)

		On Error Resume Next

		Dim selectedRecordID As String = ""

		' When adding, an empty key is raised. Otherwise the key comes from the selection, and it
		' is empty when a base or category node is selected.
		If addDocument = False Then
			selectedRecordID = SelectedRecordKeyID()
		End If

		RaiseEvent _DataAddEditRecord(selectedRecordID, removeDocument, False)

	End Sub

	'==============================================================================
	'	PUBLIC CALLABLE ROUTINE TO REMOVE A NODE ITEM FROM THE TREEVIEW CONTROL
	'==============================================================================
	Friend Sub RemoveSelectedItem()

		' Removes only tree nodes, not records. Selecting a description removes its whole document
		' node. For any other tag, parentNode stays the selected node, so a base or category node
		' is removed only when it has no children.
		Try

			With TreeView1

				If .SelectedNode Is Nothing = False Then

					Dim nodeDesc As String = .SelectedNode.Tag.ToString
					Dim parentNode As TreeNode = .SelectedNode
					Select Case nodeDesc

						Case _tagLevel2

							'=====================================================================
							'	GET PROPERTIES OF THE PARENT NODE
							'=====================================================================
							parentNode = .SelectedNode.Parent

							'=====================================================================
							'	NOW REMOVE THE SELECTED NODE
							'=====================================================================
							.SelectedNode.Remove()

						Case _tagLevel3

							'=====================================================================
							'	GET PROPERTIES OF THE PARENT NODE
							'=====================================================================
							parentNode = .SelectedNode.Parent.Parent

							'=====================================================================
							'	NOW REMOVE THE SELECTED NODE
							'=====================================================================
							.SelectedNode.Parent.Remove()

						Case Else

					End Select

					'=====================================================================
					'	IF PARENT NODE IS CATEGORY NODE AND EMPTY , THEN DELETE THAT NODE
					'=====================================================================
					If parentNode Is Nothing = False Then

						'=====================================================================
						'	IF PACKAGE OR AUDIT FOLDER DOES NOT CONTAIN AND SUB NODES, THEN DELETE
						'=====================================================================
						If parentNode.Nodes.Count = 0 Then
							parentNode.Remove()
						End If

					End If

				End If

			End With

		Catch ex As Exception
			ShowErrorMessage(ex)
		End Try

	End Sub

	'==============================================================================
	'	ROUTINE TO READ THE SELECTED RECORD ID FROM THE TREEVIEW OR LISTVIEW CONTROL
	'==============================================================================
	Friend Function SelectedRecordKeyID() As String

		Dim selectedRecordID As String = ""

		Try

			'=====================================================================
			'  HANDLE INITIAL CLICK EVENT ON PARENT NODE
			'=====================================================================
			With TreeView1

				If .SelectedNode Is Nothing = False Then

					Dim nodeDesc As String = .SelectedNode.Tag.ToString
					Select Case nodeDesc

						' Base and category nodes yield an empty key.
						Case _tagLevel2
							'=====================================================================
							'	GET PROPERTIES OF THE PARENT NODE
							'=====================================================================
							selectedRecordID = .SelectedNode.Name

						Case _tagLevel3
							'=====================================================================
							'	GET PROPERTIES OF THE PARENT NODE
							'=====================================================================
							selectedRecordID = .SelectedNode.Parent.Name

						Case Else

					End Select

				End If

			End With

		Catch ex As Exception
			ShowErrorMessage(ex)
		End Try

		Return selectedRecordID

	End Function

	'==============================================================================
	'	ROUTINE TO READ THE SELECTED CATEGORY NAME FROM THE TREEVIEW OR LISTVIEW CONTROL
	'==============================================================================
	Friend Function SelectedRecordCategory() As String

		Dim selectedNodeText As String = ""

		Try

			'=====================================================================
			'  HANDLE INITIAL CLICK EVENT ON PARENT NODE
			'=====================================================================
			With TreeView1

				If .SelectedNode Is Nothing = False Then

					Dim nodeDesc As String = .SelectedNode.Tag.ToString
					Select Case nodeDesc

						' Selecting the root reports its first category, or an empty string when
						' it has none.
						Case _tagBase
							'=====================================================================
							'	GET PROPERTIES OF THE FIRST LEVEL CHILD NODE
							'=====================================================================
							If .SelectedNode.Nodes.Count > 0 Then selectedNodeText = .SelectedNode.FirstNode.Text

						Case _tagLevel1
							'=====================================================================
							'	GET PROPERTIES OF THE PARENT CATEGORY NODE
							'=====================================================================
							selectedNodeText = .SelectedNode.Text

						Case _tagLevel2
							'=====================================================================
							'	GET PROPERTIES OF THE CATEGORY NODE
							'=====================================================================
							selectedNodeText = .SelectedNode.Parent.Text

						Case _tagLevel3
							'=====================================================================
							'	GET PROPERTIES OF THE CATEGORY NODE
							'=====================================================================
							selectedNodeText = .SelectedNode.Parent.Parent.Text

						Case Else

					End Select

				End If

			End With

		Catch ex As Exception
			ShowErrorMessage(ex)
		End Try

		Return selectedNodeText

	End Function
End Class
