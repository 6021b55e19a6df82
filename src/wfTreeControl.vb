Imports System
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

Public  Class wfTreeControl
	Inherits TreeView
	Implements IWfInterface
	''' <summary>
	''' event to be fired once we've read a screen name needed
	''' to be opened in the main form.
	''' </summary>		
	Public Event WfClicked As IWfInterface.WfClickedEventHandler Implements wfInterface.IWfInterface.WfClicked
	''' <summary>
	''' array of workflow data
	''' </summary>
	Public WorkflowData() As wfdata

	''' <summary>
	''' private count variable to track which workflow was executed last.
	''' </summary>
	Private pintWorkflowCount As Integer

	Private CurrentNode As TreeNode


	''' <summary>
	''' method to populate the tree control
	''' </summary>
	''' <param name="dsWorkflow">dataset containing workflow mapping table data</param>
	''' <param name="intWorkFlowId">id of the tree to be populated</param>
	''' <param name="dr">data row whose child rows hold the workflow categories</param>
	Public  Function Populate(ByVal dsWorkflow As DataSet, ByVal intWorkFlowId As Integer, ByVal dr As DataRow) As Object
		HotTracking = True
           pintWorkflowCount = 0
           BeginUpdate()
		Nodes.Clear()
		Dim CategoryRows() As DataRow = dr.GetChildRows("WfWfCat")
		Dim tn As TreeNode
		Dim ctn As TreeNode
		Dim dtrWfItems() As DataRow
		Dim i As Integer
		Dim j As Integer
		For i = 0 To CategoryRows.GetUpperBound(0)
			' Bold only reaches category nodes; item nodes override it with their own 8pt
			' regular NodeFont.
			Font = New Font(Font, FontStyle.Bold)
			tn = New TreeNode(CategoryRows(i).Item("name").ToString())
			' Tag holds this node's index into WorkflowData. AfterSelect, wfNextItem and
			' wfPrevItem cast it back to Integer to find the record.
			tn.Tag = pintWorkflowCount
			Nodes.Add(tn)
			Redim Preserve WorkflowData(pintWorkflowCount)
			
			'update workflow data
			WorkflowData(pintWorkflowCount).strName = CType(CategoryRows(i).Item("name"), String)
			WorkflowData(pintWorkflowCount).strRowType = "H"
			WorkflowData(pintWorkflowCount).tnHandle = tn
			pintWorkflowCount = pintWorkflowCount + 1

			dtrWfItems = CategoryRows(i).GetChildRows("WfCatItems")
			For j = 0 To dtrWfItems.GetUpperBound(0)
				ctn = New TreeNode(dtrWfItems(j).Item("name").ToString())
                   ctn.NodeFont = New System.Drawing.Font(Me.Font.Name, 8, FontStyle.Regular)
				ctn.Tag = pintWorkflowCount
				
				' Nodes(i) is the category just added, since Nodes was cleared and categories
				' are added in order.
				Nodes(i).Nodes.Add(ctn)
                   redim preserve WorkflowData(pintWorkflowCount)
				'update workflow data
				WorkflowData(pintWorkflowCount).strName = dtrWfItems(j).Item("name").ToString()
				WorkflowData(pintWorkflowCount).intScreenID = CType(dtrWfItems(j).Item("screen_id"), Integer)
				WorkflowData(pintWorkflowCount).intWfItemID = CType(dtrWfItems(j).Item("wf_item_id"), Integer)
				WorkflowData(pintWorkflowCount).strAssemblyName = dtrWfItems(j).Item("assembly").ToString()
				WorkflowData(pintWorkflowCount).strNamespace = dtrWfItems(j).Item("namespace").ToString()
				WorkflowData(pintWorkflowCount).strRowType = "D"
				WorkflowData(pintWorkflowCount).tnHandle = ctn
				pintWorkflowCount = pintWorkflowCount + 1
			Next j
		Next i
           ' With no categories the count stays 0, and nothing is selected or decremented.
           If pintWorkflowCount > 0 Then
               ' Index 0 is always a heading, so this selection fires AfterSelect without raising
               ' WfClicked.
               SelectedNode = WorkflowData(0).tnHandle
               ' Lower the count to the last valid index, because wfNextItem walks while the step
               ' is <= pintWorkflowCount. For example, two categories with three items give five
               ' entries, so the count ends at 5 and becomes 4.
               pintWorkflowCount = pintWorkflowCount - 1
           End If

		EndUpdate()
		HotTracking = True
	End Function


	''' <summary>
       ''' method to set off firing an event as soon as the node is being clicked       
	''' </summary>
	''' <remarks>triggers a click event once the node was being clicked.
	''' if the clicked node was a Heading, do not set off an event</remarks>
	Private Sub wfTreeControl_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyBase.AfterSelect
		Dim intArrIdx As Integer

		CurrentNode = SelectedNode
		intArrIdx = CType(CurrentNode.Tag, Integer)
		Try
               ' Only detail rows carry screen data, so headings raise no event.
               If WorkflowData(intArrIdx).strRowType = "D" Then
                   'check that event was instantiated
                   'and if so we'll fire it.
                   RaiseEvent WfClicked(WorkflowData(intArrIdx))
               End If
		Catch ex As Exception
			' Exceptions from a WfClicked handler are shown here and not passed on.
			Messagebox.Show(ex.Message)
		End Try
	End Sub


	''' <summary>
       '''  method to execute the next item 
	''' </summary>
	''' <remarks>checks that the next node is a detail node
	''' if so, select it</remarks>
	Public sub wfNextItem()
		Dim intWorkflowStep As Integer   'we do not know the next details node
		

		CurrentNode = SelectedNode
		intWorkflowStep = CType(CurrentNode.Tag, Integer)

		'increment workflowStep
		intWorkflowStep = intWorkflowStep + 1

		'iterate through worflowdata until a detail node is found or the end of the workflow is reached:
		While intWorkflowStep <= pintWorkflowCount
			if WorkflowData(intWorkflowStep).strRowType = "D" Then		'found a detail node
				SelectedNode = WorkflowData(intWorkflowStep).tnHandle
				' Setting the step to the last index makes the increment below end the loop.
				intWorkflowStep = pintWorkflowCount			'set to last count to exit loop
			End If
			intWorkflowStep = intWorkflowStep + 1 'check next row
		End While
	End sub

	''' <summary>
	''' method to execute the previoues item.
	''' </summary>
	''' <remarks>will traverse the sequence of nodes backwards and set the previous detail node.</remarks>
	Public Sub wfPrevItem()
		Dim intWorkflowStep As Integer   'we do not know the next details node


		CurrentNode = SelectedNode
		intWorkflowStep = CType(CurrentNode.Tag, Integer)

		'decrement workflowStep
		intWorkflowStep = intWorkflowStep - 1

		'iterate through worflowdata until a detail node is found or the start of the workflow is reached:
		While intWorkflowStep > 0
			if WorkflowData(intWorkflowStep).strRowType = "D" Then		'found a detail node
				SelectedNode = WorkflowData(intWorkflowStep).tnHandle
				' Setting the step to zero makes the decrement below end the loop.
				intWorkflowStep = 0			'set to zero to exit loop
			End If
			intWorkflowStep = intWorkflowStep - 1 'check previous row
		End While

	End Sub


	''' <summary>
	''' method to check whether there is a next node
	''' </summary>
	''' <returns>True when a detail node follows the selected node</returns>
	Public Function wfIsNextNode() As Boolean
		Dim intWorkflowStep As Integer
		For intWorkflowStep = CType(SelectedNode.Tag, Integer) + 1 To pintWorkflowCount
			If WorkflowData(intWorkflowStep).strRowType = "D" Then Return True
		Next
		Return False
	End Function


	''' <summary>
	''' Checks whether there is a previous node in the workflow
	''' </summary>
	''' <returns>True when a detail node precedes the selected node</returns>
	Public Function wfIsPrevNode() As Boolean
		Dim intWorkflowStep As Integer
		For intWorkflowStep = CType(SelectedNode.Tag, Integer) - 1 To 1 Step -1
			If WorkflowData(intWorkflowStep).strRowType = "D" Then Return True
		Next
		Return False
	End Function
End Class
