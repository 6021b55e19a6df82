''' <summary>
''' short example: a main form with the workflow tree, Next and Previous buttons,
''' and a label showing the record that WfClicked hands over
''' </summary>
Module Example
	''' <summary>
	''' the dataset is built in the same shape as the test fixture (workflow, category and item
	''' tables joined by two relations), but with typed Integer columns and with other table names
	''' </summary>
	Sub Main()
		Dim ds As New DataSet()
		Dim wf As DataTable = ds.Tables.Add("workflow")
		wf.Columns.Add("id", GetType(Integer))
		Dim cat As DataTable = ds.Tables.Add("categories")
		cat.Columns.AddRange({New DataColumn("id", GetType(Integer)), New DataColumn("wf_id", GetType(Integer)), New DataColumn("name")})
		Dim items As DataTable = ds.Tables.Add("items")
		items.Columns.AddRange({New DataColumn("cat_id", GetType(Integer)), New DataColumn("name"), New DataColumn("screen_id", GetType(Integer)),
			New DataColumn("wf_item_id", GetType(Integer)), New DataColumn("assembly"), New DataColumn("namespace")})
		' the relation names WfWfCat and WfCatItems and the column names are the same as in the
		' test fixture; only the table names differ
		ds.Relations.Add("WfWfCat", wf.Columns("id"), cat.Columns("wf_id"))
		ds.Relations.Add("WfCatItems", cat.Columns("id"), items.Columns("cat_id"))
		' dr is the workflow row with id 1, and both are handed to Populate in the Load handler
		' below
		Dim dr As DataRow = wf.Rows.Add(1)
		cat.Rows.Add(1, 1, "Customer")
		cat.Rows.Add(2, 1, "Orders")
		cat.Rows.Add(3, 1, "Reports")
		' columns run cat_id, name, screen_id, wf_item_id, assembly, namespace, so "Find customer"
		' sits under "Customer" with screen 10 and item 100
		items.Rows.Add(1, "Find customer", 10, 100, "crm", "crm.screens")
		items.Rows.Add(1, "Edit customer", 11, 101, "crm", "crm.screens")
		items.Rows.Add(2, "New order", 20, 200, "sales", "sales.screens")
		items.Rows.Add(2, "Invoice", 21, 201, "sales", "sales.screens")
		items.Rows.Add(3, "Monthly report", 30, 300, "reports", "reports.screens")

		Dim frm As New Form With {.Text = "Workflow example", .Width = 360, .Height = 420}
		Dim tree As New wfTreeControl With {.Dock = DockStyle.Fill}
		Dim btnPrev As New Button With {.Text = "Previous", .Dock = DockStyle.Bottom}
		Dim btnNext As New Button With {.Text = "Next", .Dock = DockStyle.Bottom}
		Dim lbl As New Label With {.Text = "Select a workflow item", .Dock = DockStyle.Bottom}
		' WinForms docks the last-added control first, so lbl takes the bottom edge, Next and
		' Previous stack above it, and the tree fills the rest
		frm.Controls.AddRange({tree, btnPrev, btnNext, lbl})
		' the tests show that only selecting an item raises WfClicked, so the label changes for
		' items and never for category headings
		AddHandler tree.WfClicked, Sub(x) lbl.Text = String.Format("{0}: screen {1}, item {2}", x.strName, x.intScreenID, x.intWfItemID)
		AddHandler btnNext.Click, Sub() tree.wfNextItem()
		AddHandler btnPrev.Click, Sub() tree.wfPrevItem()
		AddHandler frm.Load, Sub() tree.Populate(ds, 1, dr)
		Application.Run(frm)
	End Sub
End Module
