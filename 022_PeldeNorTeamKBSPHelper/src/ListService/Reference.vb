' Delegate types for the completion events of a SharePoint Lists web service client. Each one
' fixes the signature of an event raised when an async operation of the same name finishes. Every
' delegate takes the sender and an event-args object. For most operations that object is a typed
' CompletedEventArgs class that exposes the result. DeleteList and DeleteAttachment use the plain
' AsyncCompletedEventArgs, which carries only the error, the cancelled flag and the user state.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ListService
    
    ''' <summary>
    ''' In the naming pattern, the operation name plus CompletedEventHandler pairs with the
    ''' operation name plus CompletedEventArgs. A handler reads e.Result only after checking e.Error
    ''' and e.Cancelled, or reading it rethrows the failure.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub ApplyContentTypeToListCompletedEventHandler(ByVal sender As Object, ByVal e As ApplyContentTypeToListCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub CreateContentTypeCompletedEventHandler(ByVal sender As Object, ByVal e As CreateContentTypeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub DeleteContentTypeCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteContentTypeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub GetListContentTypesCompletedEventHandler(ByVal sender As Object, ByVal e As GetListContentTypesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub GetListContentTypeCompletedEventHandler(ByVal sender As Object, ByVal e As GetListContentTypeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub GetListContentTypesAndPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As GetListContentTypesAndPropertiesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub DeleteContentTypeXmlDocumentCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteContentTypeXmlDocumentCompletedEventArgs)
    
    ''' <summary>
    ''' The handler receives GetListItemChangesCompletedEventArgs, a separate class from the other
    ''' list operations' args, so a handler for one operation cannot be attached to another.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub GetListItemChangesCompletedEventHandler(ByVal sender As Object, ByVal e As GetListItemChangesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub GetAttachmentCollectionCompletedEventHandler(ByVal sender As Object, ByVal e As GetAttachmentCollectionCompletedEventArgs)
    
    ''' <summary>
    ''' A handler for this event gets the list collection result through
    ''' GetListCollectionCompletedEventArgs rather than from the sender.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub GetListCollectionCompletedEventHandler(ByVal sender As Object, ByVal e As GetListCollectionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub GetListAndViewCompletedEventHandler(ByVal sender As Object, ByVal e As GetListAndViewCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub AddListCompletedEventHandler(ByVal sender As Object, ByVal e As AddListCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub GetListCompletedEventHandler(ByVal sender As Object, ByVal e As GetListCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub AddListFromFeatureCompletedEventHandler(ByVal sender As Object, ByVal e As AddListFromFeatureCompletedEventArgs)
    
    ''' <summary>
    ''' Only the base AsyncCompletedEventArgs is passed, so handlers can check success, error and
    ''' cancellation but receive no result value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub DeleteListCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub CheckOutFileCompletedEventHandler(ByVal sender As Object, ByVal e As CheckOutFileCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub CheckInFileCompletedEventHandler(ByVal sender As Object, ByVal e As CheckInFileCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub AddAttachmentCompletedEventHandler(ByVal sender As Object, ByVal e As AddAttachmentCompletedEventArgs)
    
    ''' <summary>
    ''' Like DeleteList, this gives handlers only Error, Cancelled and UserState, with no result
    ''' property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub DeleteAttachmentCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Handlers for discussion board items get their own typed args class, distinct from the wiki
    ''' page and attachment events.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub AddDiscussionBoardItemCompletedEventHandler(ByVal sender As Object, ByVal e As AddDiscussionBoardItemCompletedEventArgs)
    
    ''' <summary>
    ''' AddWikiPage completion passes AddWikiPageCompletedEventArgs, whose result a handler reads
    ''' after checking for errors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub AddWikiPageCompletedEventHandler(ByVal sender As Object, ByVal e As AddWikiPageCompletedEventArgs)
    
End Namespace
