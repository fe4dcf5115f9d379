' 006's Shell32.vb declares the shell automation interfaces as embedded interop types
' (TypeIdentifier), which no other assembly could use. Compiled here, its TypeIdentifier binds to
' this conditional attribute, which the compiler leaves out, so that the interfaces become
' ordinary types of this assembly.
Namespace System.Runtime.InteropServices
    <Diagnostics.Conditional("EINGEBETTETE_TYPEN"), AttributeUsage(AttributeTargets.Interface)>
    Friend NotInheritable Class TypeIdentifierAttribute
        Inherits Attribute
    End Class
End Namespace
