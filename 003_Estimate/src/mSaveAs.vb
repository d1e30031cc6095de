' Declares four public save routines in a module, each taking a target file name.
Option Strict Off
Option Explicit On 
Module mSaveAs
    Public Sub mSaveAsSES2004(ByVal FileName As String)


    End Sub

    Public Sub mSaveAsAstera(ByVal FileName As String)


    End Sub

    Public Sub mSaveAsSistela(ByVal FileName As String)


    End Sub

    Public Sub mSaveAsPDF(ByVal FileName As String)

    End Sub


End Module
