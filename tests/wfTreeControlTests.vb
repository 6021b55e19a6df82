''' <summary>
''' the control on a shown form, filled through Populate as a main form fills it
''' </summary>
Public Class wfTreeControlTests
	Implements IDisposable

	''' <summary>
	''' xUnit makes a new instance for each test, so every test gets its own form, tree and clicked
	''' list, and Dispose closes that form
	''' </summary>
	Private ReadOnly frm As New Form()
	Private ReadOnly tree As New wfTreeControl()
	Private ReadOnly clicked As New List(Of wfdata)

	Public Sub New()
		frm.Controls.Add(tree)
		frm.Show()
		' clicked keeps every WfClicked record in order, so tests can count how many times the
		' event was raised
		AddHandler tree.WfClicked, Sub(x) clicked.Add(x)
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		frm.Dispose()
	End Sub

	''' <summary>
	''' fills the tree from a workflow row; each category is "name:item,item"
	''' </summary>
	Private Sub Fill(ParamArray categories As String())
		Dim ds As New DataSet()
		Dim wf As DataTable = ds.Tables.Add("wf")
		wf.Columns.Add("id", GetType(Integer))
		Dim cat As DataTable = ds.Tables.Add("cat")
		cat.Columns.Add("id", GetType(Integer))
		cat.Columns.Add("wf_id", GetType(Integer))
		cat.Columns.Add("name")
		Dim items As DataTable = ds.Tables.Add("items")
		items.Columns.Add("cat_id", GetType(Integer))
		' these item columns hold strings, unlike the Integer columns in the example; the stored
		' screen id "11" is later checked as the integer 11
		For Each col As String In {"name", "screen_id", "wf_item_id", "assembly", "namespace"}
			items.Columns.Add(col)
		Next
		ds.Relations.Add("WfWfCat", wf.Columns("id"), cat.Columns("wf_id"))
		ds.Relations.Add("WfCatItems", cat.Columns("id"), items.Columns("cat_id"))
		Dim dr As DataRow = wf.Rows.Add(1)
		For i As Integer = 0 To categories.Length - 1
			' each argument must contain a colon, or parts(1) fails; "B:" splits to "B" and "",
			' which RemoveEmptyEntries drops, giving a heading with no items
			Dim parts() As String = categories(i).Split(":"c)
			cat.Rows.Add(i, 1, parts(0))
			For Each name As String In parts(1).Split({","c}, StringSplitOptions.RemoveEmptyEntries)
				' ids come from the running row count across all categories, so in "A:a1,a2" a1
				' gets screen 10, item 100 and a2 gets 11, 101
				items.Rows.Add(i, name, items.Rows.Count + 10, items.Rows.Count + 100, "asm", "ns")
			Next
		Next
		tree.Populate(ds, 1, dr)
	End Sub

	Private Function Texts(nodes As TreeNodeCollection) As String()
		' only the direct children of the given collection are read
		Return nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
	End Function

	<Fact>
	Public Sub PopulateAddsHeadingsWithTheirItemsAndSelectsTheFirstHeading()
		Fill("A:a1,a2", "B:", "C:c1")
		Assert.Equal({"A", "B", "C"}, Texts(tree.Nodes))
		Assert.Equal({"a1", "a2"}, Texts(tree.Nodes(0).Nodes))
		' the control font is bold, while item nodes carry their own size-8 regular NodeFont
		Assert.True(tree.Font.Bold)
		Dim a2 As TreeNode = tree.Nodes(0).Nodes(1)
		Assert.Equal(8, a2.NodeFont.Size)
		Assert.False(a2.NodeFont.Bold)
		' H marks a heading and D an item; records follow tree order: A a1 a2 B C c1
		Assert.Equal("HDDHHD", String.Concat(tree.WorkflowData.Select(Function(d) d.strRowType)))
		Assert.Equal({"A", "a1", "a2", "B", "C", "c1"}, tree.WorkflowData.Select(Function(d) d.strName))
		Dim rec As wfdata = tree.WorkflowData(2)
		Assert.Equal({11, 101}, {rec.intScreenID, rec.intWfItemID})
		Assert.Equal({"asm", "ns"}, {rec.strAssemblyName, rec.strNamespace})
		Assert.Same(a2, rec.tnHandle)
		Assert.Same(tree.Nodes(0), tree.SelectedNode)
		' Populate selects the first heading without raising WfClicked
		Assert.Empty(clicked)

		' refilling with no categories leaves no nodes, so Populate clears the earlier ones
		Fill()
		Assert.Equal(0, tree.Nodes.Count)
	End Sub

	<Fact>
	Public Sub SelectingAnItemRaisesWfClickedWithItsRecordButAHeadingRaisesNothing()
		Fill("A:a1,a2")
		' setting SelectedNode in code raises WfClicked once
		tree.SelectedNode = tree.Nodes(0).Nodes(1)
		Dim rec As wfdata = Assert.Single(clicked)
		Assert.Equal("a2", rec.strName)
		Assert.Equal(11, rec.intScreenID)
		Assert.Same(tree.SelectedNode, rec.tnHandle)
		tree.SelectedNode = tree.Nodes(0)
		Assert.Single(clicked)
	End Sub

	<Fact>
	Public Sub NextItemSkipsHeadingsAndStaysOnTheLastItem()
		' selection starts on heading A; Next goes to a1, then past headings B and C to c1, and at
		' the end it stays on c1
		Fill("A:a1", "B:", "C:c1")
		tree.wfNextItem()
		Assert.Equal("a1", tree.SelectedNode.Text)
		tree.wfNextItem()
		Assert.Equal("c1", tree.SelectedNode.Text)
		tree.wfNextItem()
		Assert.Equal("c1", tree.SelectedNode.Text)
	End Sub

	<Fact>
	Public Sub PrevItemSkipsHeadingsAndStaysOnTheFirstItem()
		Fill("A:a1", "B:", "C:c1")
		' from c1, Previous passes headings C and B to a1 and stays there at the start
		tree.SelectedNode = tree.Nodes(2).Nodes(0)
		tree.wfPrevItem()
		Assert.Equal("a1", tree.SelectedNode.Text)
		tree.wfPrevItem()
		Assert.Equal("a1", tree.SelectedNode.Text)
	End Sub

	<Fact>
	Public Sub IsNextNodeAndIsPrevNodeLookForItemsWithoutMoving()
		Fill("A:a1", "B:", "C:c1")
		' from heading A an item lies ahead but none lies behind
		Assert.Equal({True, False}, {tree.wfIsNextNode(), tree.wfIsPrevNode()})
		Assert.Same(tree.Nodes(0), tree.SelectedNode)
		tree.SelectedNode = tree.Nodes(0).Nodes(0)
		Assert.False(tree.wfIsPrevNode())
		Dim last As TreeNode = tree.Nodes(2).Nodes(0)
		tree.SelectedNode = last
		' clearing here shows that the two checks raise no WfClicked and leave the selection where
		' it was
		clicked.Clear()
		Assert.Equal({False, True}, {tree.wfIsNextNode(), tree.wfIsPrevNode()})
		Assert.Same(last, tree.SelectedNode)
		Assert.Empty(clicked)
	End Sub
End Class
