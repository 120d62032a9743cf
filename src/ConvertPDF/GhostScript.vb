Imports System.Runtime.InteropServices

Namespace ConvertPDF
    ''' <summary>
    ''' Calls the Ghostscript library, libgs.so.10.
    ''' </summary>
    Public Module GhostScript
        Private Declare Function gsapi_revision Lib "libgs.so.10" (ByRef pr As GS_Revision, len As Integer) As Integer
        Private Declare Function gsapi_new_instance Lib "libgs.so.10" (ByRef instance As IntPtr, handle As IntPtr) As Integer
        Private Declare Function gsapi_set_stdio Lib "libgs.so.10" (instance As IntPtr, stdIn As StdioCallBack, stdOut As StdioCallBack, stdErr As StdioCallBack) As Integer
        Private Declare Function gsapi_init_with_args Lib "libgs.so.10" (instance As IntPtr, argc As Integer, argv As String()) As Integer
        Private Declare Function gsapi_exit Lib "libgs.so.10" (instance As IntPtr) As Integer
        Private Declare Sub gsapi_delete_instance Lib "libgs.so.10" (instance As IntPtr)

        Public Function GetRevision() As GhostScriptRevision
            Dim rev As New GS_Revision
            gsapi_revision(rev, Marshal.SizeOf(rev))
            Return New GhostScriptRevision With {
                .ProductInformation = Marshal.PtrToStringAnsi(rev.strProduct),
                .CopyrightInformations = Marshal.PtrToStringAnsi(rev.strCopyright),
                .intRevision = rev.intRevision.Value,
                .intRevisionDate = rev.intRevisionDate.Value}
        End Function

        ''' <summary>
        ''' Runs Ghostscript on args with its console through the callbacks; returns 0 or its error code.
        ''' </summary>
        Public Function Run(args As String(), stdIn As StdioCallBack, stdOut As StdioCallBack, stdErr As StdioCallBack) As Integer
            Dim instance As IntPtr
            ' No caller handle is given; a negative code means no instance exists, so the method
            ' returns before any cleanup.
            Dim code = gsapi_new_instance(instance, IntPtr.Zero)
            If code < 0 Then Return code
            gsapi_set_stdio(instance, stdIn, stdOut, stdErr)
            ' Ghostscript treats the first argument as the program name, so "gs" is put in front
            ' and argc counts it: the test's four arguments give argc 5.
            code = gsapi_init_with_args(instance, args.Length + 1, {"gs"}.Concat(args).ToArray())
            ' gsapi_exit must come before gsapi_delete_instance.
            gsapi_exit(instance)
            gsapi_delete_instance(instance)
            ' Native code holds the delegates only as function pointers, so they are kept
            ' reachable until Ghostscript can no longer call them.
            GC.KeepAlive(stdIn) : GC.KeepAlive(stdOut) : GC.KeepAlive(stdErr)
            ' Ghostscript reports a normal quit, as after -dBATCH, as -101, so that code is turned
            ' into success.
            Return If(code = -101, 0, code)
        End Function
    End Module
End Namespace
