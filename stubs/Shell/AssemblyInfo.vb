' 006's Shell32.vb and WUApiLib.vb declare the shell automation and Windows Update Agent interfaces
' as embedded interop types (TypeIdentifier), which no other assembly could use. Compiled here (and
' linked into stubs/WUApiLib), their TypeIdentifier binds to this conditional attribute, which the
' compiler leaves out, so that the interfaces become ordinary types of this assembly.
Namespace System.Runtime.InteropServices
    <Diagnostics.Conditional("EINGEBETTETE_TYPEN"), AttributeUsage(AttributeTargets.Interface Or AttributeTargets.Enum)>
    Friend NotInheritable Class TypeIdentifierAttribute
        Inherits Attribute
        Public Sub New()
        End Sub
        Public Sub New(scope As String, identifier As String)
        End Sub
    End Class
End Namespace
