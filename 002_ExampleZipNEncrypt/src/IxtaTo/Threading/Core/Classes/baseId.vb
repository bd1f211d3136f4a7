' Makes a random id from a new GUID: the hyphens are removed and the first 30 of its 32 hex
' characters are kept.
Imports System.Guid

Namespace IxtaTo.Threading.Core.Classes

    Friend Class baseId
        Friend Overridable Function getFakeId() As String
            Dim sGuidId As String

            sGuidId = System.Guid.NewGuid.ToString

            sGuidId = sGuidId.Replace("-", String.Empty)

            getFakeId = sGuidId.Substring(0, 30)
        End Function
    End Class
End Namespace
