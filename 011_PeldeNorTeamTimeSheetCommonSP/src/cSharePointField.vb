' Copies a SharePoint client Field's read-only flag, title, type kind, id, internal name, hidden
' and sealed flags into public fields. Those properties must already be loaded by the client
' context; otherwise reading them throws and subGlobalErrorHandler receives the numbered label
' that was reached.
Imports System.Security.Principal
Imports PeldeNor.WebUtils
Imports Microsoft.SharePoint.Client

Public Class cSharePointField

    Public Name As String
    Public Caption As String
    Public bReadOnly As Boolean
    Public FieldType As Microsoft.SharePoint.Client.FieldType
    Public ColName As String
    Public Merge As Boolean
    Public Alternatives As Object
    Public Hidden As Boolean
    Public Sealed As Boolean

    Public Sub FromSPField(ByVal objField As Microsoft.SharePoint.Client.Field)
        '10 
10:
        On Error GoTo L0

        '20 
20:
        bReadOnly = objField.ReadOnlyField

        '30 
30:
        Caption = objField.Title

        '40 
40:
        FieldType = objField.FieldTypeKind

        '50 
50:
        ' Guid format "B" writes the id as hyphenated hex digits enclosed in braces.
        ColName = objField.Id.ToString("B")

        '60 
60:
        Name = objField.InternalName

        '70 
70:
        Hidden = objField.Hidden

        '80 
80:
        Sealed = objField.Sealed

        '90 
90:
        Exit Sub
L0:
        '100 
100:
        Call subGlobalErrorHandler(Err, Erl, "SPField.FromSPField", "")

    End Sub


End Class
