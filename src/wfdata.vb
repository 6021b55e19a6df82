Imports System.Windows.Forms

''' <summary>
   ''' structure to hold the workflow specific data from the treeview event control
''' </summary>
Public Structure wfdata
       ''' <summary>
       ''' name of category or workflow item
       ''' </summary>
	Public strName as String				'name of item
       ''' <summary>
       ''' screen id related to the screentable
       ''' </summary>
	Public intScreenID as Integer
       ''' <summary>
       ''' screen id related to the workflow items table
       ''' </summary>
	Public intWfItemID as Integer
       ''' <summary>
       ''' type to distinct categories and workflow items: either D or H
       ''' </summary>
	Public strRowType as String			'type -> determines/distingues if a category or workflow item
       ''' <summary>
       ''' name of the assembly from the workflow tree.
       ''' received external from table s_c_wf_items_api
       ''' </summary>
       ''' <remarks>
       ''' this field is not used for now.
       ''' To be decided upon whether to be used in the future.
       ''' </remarks>
	Public strAssemblyName as String		'name of the assembly
       ''' <summary>
       ''' name of the namespace from the workflow tree
       ''' received external from table s_c_wf_items_api
       ''' </summary>
       ''' <remarks>
       ''' this field is not used for now.
       ''' To be decided upon whether to be used in the future.
       ''' </remarks>
	Public strNamespace as String			'name of the namespace
	''' <summary>
	''' windows forms treeview handle to be used to set nodes active in the treeview
	''' </summary>
	Public tnHandle as TreeNode				'handle of treenode to be marked selected within treeview
End Structure
