Imports System.Windows.Forms

''' <summary>
   ''' interface to the workflow specific elements/properties/events/methods
''' </summary>
Public Module wfInterface
	''' <summary>
	''' workflow control interface
	''' </summary>
	Public Interface IWfInterface
		''' <summary>
		''' delegate to listen to workflow specific clicks.
           ''' this is in our case handling the workflow interface change
		''' </summary>
		''' <param name="x">workflowdata record from the clickevent</param>
		''' <remarks>if the workflow interface changes (called from the main forms "treeview_click" event)
		''' this event will be fired and the workflowcontrol will be dynamically updated</remarks>
		Event WfClicked(ByVal x as wfdata)
	End Interface

End Module
