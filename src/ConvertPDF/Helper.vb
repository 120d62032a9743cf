Imports System.Runtime.InteropServices

Namespace ConvertPDF
    ''' <summary>
    ''' Holds the same revision values as GS_Revision, but as managed strings instead of native
    ''' pointers. Keep both field orders aligned so the values map one to one, and keep Sequential
    ''' layout so the integers follow the strings in declared order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure GhostScriptRevision
        ''' <summary>
        ''' The string that stores the product information of the GhostScript library version you are using.
        ''' </summary>
        Public ProductInformation As String

        ''' <summary>
        ''' The string that stores the copyright information of the GhostScript library version you are using.
        ''' </summary>
        Public CopyrightInformations As String

        ''' <summary>
        ''' The number that stores the revision of the GhostScript library version you are using.
        ''' </summary>
        Public intRevision As Integer

        ''' <summary>
        ''' The number that stores the revision date of the GhostScript library version you are using.
        ''' </summary>
        Public intRevisionDate As Integer
    End Structure

    ''' <summary>
    ''' This mirrors the gsapi_revision_t struct that gsapi_revision, imported from the library, fills
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Friend Structure GS_Revision
        ''' <summary>
        ''' The pointer to the product information of the GhostScript library version you are using.
        ''' </summary>
        Public strProduct As IntPtr

        ''' <summary>
        ''' The pointer to the copyright information of the GhostScript library version you are using.
        ''' </summary>
        Public strCopyright As IntPtr

        ''' <summary>
        ''' The number that stores the revision of the GhostScript library version you are using.
        ''' </summary>
        Public intRevision As CLong

        ''' <summary>
        ''' The number that stores the revision date of the GhostScript library version you are using.
        ''' </summary>
        Public intRevisionDate As CLong
    End Structure
End Namespace
