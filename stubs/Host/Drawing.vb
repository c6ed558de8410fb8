' Stand-in for the host's drawing document (TORTERIO.XMLDocument.XMLDoc) and the plan lookup of its
' document management (DOX.Framework.Core.DataElements). The drawing viewer is not rebuilt: its
' document has nothing selected to clear. The plans of a hierarchy node are read from
' torterio_dox.plans.
Imports TORTERIO.XMLStructure

Namespace TORTERIO.XMLDocument

    Public Class XMLDoc
        ''' <summary>The drawing open in the viewer.</summary>
        Public Shared ReadOnly Property CurrentXMLDoc As New XMLDoc()
        Public ReadOnly Property GraphDoc As New GraphDocument()
    End Class

    Public Class GraphDocument
        Public Sub DeselectObjects()
        End Sub
    End Class

End Namespace

Namespace DOX.Framework.Core

    Public Class DataElements
        ''' <summary>The plans (drawings) linked to the node hid: REF_TYPE, DWF_NAME, RKV_ID, HID, HANDLE.</summary>
        Public Shared Function GetAssociatedPlans2HID(ds As TORTERIODataSource, hid As String) As DataTable
            Return ds.RunQuery("select ref_type, dwf_name, rkv_id, hid, handle from torterio_dox.plans where hid = @hid order by dwf_name",
                               {ds.GetNewParameter("@hid", hid)})
        End Function
    End Class

End Namespace
