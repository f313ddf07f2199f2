' Stand-in for Redemption's MAPIFolder object (RedemptionLoaded.MAPIFolder): wraps an Outlook
' MAPIFolder of the stand-in's local store and reads its MAPI properties; the creation time
' (PR_CREATION_TIME) is the creation time of the folder's directory in the store.
Imports System.Reflection
Imports System.Runtime.InteropServices

Partial Public NotInheritable Class cAMTLibLoader
    Public Function MAPIFolder() As Object
        Return New Redemption.MAPIFolder()
    End Function
End Class

Namespace Redemption
    Public Class MAPIFolder
        ''' <summary>The Outlook folder this object reads.</summary>
        Public Property Item As Object

        Default Public ReadOnly Property Fields(PropTag As Object) As Object
            Get
                If CInt(PropTag) = &H30070040 Then
                    Dim f = TryCast(Item, Microsoft.Office.Interop.Outlook.MAPIFolder)
                    If f IsNot Nothing Then
                        Dim fi = f.Data.GetType().GetField("DirPath", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                        Dim strDir = If(fi Is Nothing, "", CStr(fi.GetValue(f.Data)))
                        If strDir <> "" AndAlso IO.Directory.Exists(strDir) Then Return IO.Directory.GetCreationTime(strDir)
                    End If
                End If
                Throw New COMException("Error in IMAPIProp.GetProps: MAPI_E_NOT_FOUND", &H8004010F)
            End Get
        End Property
    End Class
End Namespace
