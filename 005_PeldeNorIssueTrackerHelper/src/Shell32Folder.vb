' Stands in for the Windows Shell32 automation library (Shell.Application, Folder, FolderItem),
' which Mono lacks: a folder's items and the "Dimensions" detail of an image, read with
' System.Drawing.
Namespace Global.Shell32

    Public Class Shell
        Public Function [NameSpace](ByVal vDir As Object) As Folder
            If TypeOf vDir Is String AndAlso IO.Directory.Exists(CStr(vDir)) Then Return New Folder(CStr(vDir))
            Return Nothing
        End Function
    End Class

    Public Class Folder
        Private ReadOnly strPath As String
        Public Const DIMENSIONS_COLUMN As Integer = 31

        Public Sub New(ByVal strFolderPath As String)
            strPath = strFolderPath
        End Sub

        Public Function Items() As FolderItems
            Return New FolderItems(strPath)
        End Function

        ''' <summary>Column header text when vItem is Nothing, else the item's value in that column.</summary>
        Public Function GetDetailsOf(ByVal vItem As Object, ByVal iColumn As Integer) As String
            Dim objItem As FolderItem = TryCast(vItem, FolderItem)
            If objItem Is Nothing Then
                Select Case iColumn
                    Case 0 : Return "Name"
                    Case DIMENSIONS_COLUMN : Return "Dimensions"
                    Case Else : Return ""
                End Select
            End If
            Select Case iColumn
                Case 0 : Return objItem.Name
                Case DIMENSIONS_COLUMN
                    Try
                        Using img As System.Drawing.Image = System.Drawing.Image.FromFile(objItem.Path)
                            Return img.Width & " x " & img.Height
                        End Using
                    Catch
                        Return ""
                    End Try
            End Select
            Return ""
        End Function
    End Class

    Public Class FolderItems
        Implements IEnumerable
        Private ReadOnly lstItems As New List(Of FolderItem)

        Public Sub New(ByVal strFolderPath As String)
            For Each strFile As String In IO.Directory.GetFiles(strFolderPath)
                lstItems.Add(New ShellFolderItem(strFile))
            Next
        End Sub

        Public Function Item(ByVal index As Object) As FolderItem
            If TypeOf index Is String Then
                Return lstItems.FirstOrDefault(Function(f) String.Equals(f.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
            End If
            Return lstItems(CInt(index))
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return lstItems.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstItems.GetEnumerator()
        End Function
    End Class

    Public Class FolderItem
        Public ReadOnly Path As String
        Public Sub New(ByVal strFilePath As String)
            Path = strFilePath
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(Path)
            End Get
        End Property
    End Class

    Public Class ShellFolderItem
        Inherits FolderItem
        Public Sub New(ByVal strFilePath As String)
            MyBase.New(strFilePath)
        End Sub
    End Class
End Namespace
