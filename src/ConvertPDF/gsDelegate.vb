' Defines a callback signature taking a handle, string pointer and count, returning an Integer.
Option Strict On

Namespace ConvertPDF
    Public Delegate Function StdioCallBack(handle As IntPtr, strptr As IntPtr, count As Integer) As Integer
End Namespace
