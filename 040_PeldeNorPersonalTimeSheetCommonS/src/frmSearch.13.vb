' Predicates for filtering SharePoint list items in the search form. Each test looks up the item's
' field through mSharePoint.GetSharePointFieldName, which also takes the global appointment-mode
' flag, so one predicate can serve both modes. Class f compares a date field with the bounds ak
' and al and with the current time. Class g compares a field with the text of
' bh.an.tbDurationValue. Callers must set the public fields (am, ak, al, bf, bh) before they pass
' a predicate to a filter.
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PeldeNor.Core.SP


Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form


    Partial Friend NotInheritable Class f
        ''' <summary>
        ''' Inclusive lower and upper bounds for the range tests. The equality tests use only ak.
        ''' </summary>
        Public ak As Date, al As Date
        ''' <summary>
        ''' Logical field name that aw through ba look up. bb through be use fixed names instead.
        ''' </summary>
        Public am As String

        ''' <summary>
        ''' True when the field lies between ak and al inclusive and is still after Now. FieldValues
        ''' returns Object, so each comparison is resolved at runtime. Because "And" does not
        ''' short-circuit, all three lookups run for every item.
        ''' </summary>
        Friend Function aw(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return (tt.FieldValues(mSharePoint.GetSharePointFieldName(am, mGlobalVariables.blnAppointmentMode)) >= ak And tt.FieldValues(mSharePoint.GetSharePointFieldName(am, mGlobalVariables.blnAppointmentMode)) <= al) And tt.FieldValues(mSharePoint.GetSharePointFieldName(am, mGlobalVariables.blnAppointmentMode)) > Now
        End Function

        ''' <summary>
        ''' True for any item whose field is later than the current moment, with no bounds checked.
        ''' </summary>
        Friend Function ax(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return tt.FieldValues(mSharePoint.GetSharePointFieldName(am, mGlobalVariables.blnAppointmentMode)) > Now
        End Function

        ''' <summary>
        ''' True when the field equals ak exactly, time of day included, and that moment has already
        ''' passed.
        ''' </summary>
        Friend Function ay(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return tt.FieldValues(mSharePoint.GetSharePointFieldName(am, mGlobalVariables.blnAppointmentMode)) = ak And tt.FieldValues(mSharePoint.GetSharePointFieldName(am, mGlobalVariables.blnAppointmentMode)) < Now
        End Function

        ''' <summary>
        ''' Past counterpart of aw: the field must be inside ak..al and earlier than Now.
        ''' </summary>
        Friend Function az(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return (tt.FieldValues(mSharePoint.GetSharePointFieldName(am, mGlobalVariables.blnAppointmentMode)) >= ak And tt.FieldValues(mSharePoint.GetSharePointFieldName(am, mGlobalVariables.blnAppointmentMode)) <= al) And tt.FieldValues(mSharePoint.GetSharePointFieldName(am, mGlobalVariables.blnAppointmentMode)) < Now
        End Function

        ''' <summary>
        ''' True for any item whose field is earlier than the current moment.
        ''' </summary>
        Friend Function ba(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return tt.FieldValues(mSharePoint.GetSharePointFieldName(am, mGlobalVariables.blnAppointmentMode)) < Now
        End Function

        ''' <summary>
        ''' Picks items that start exactly at ak and have an empty ProjectValue.
        ''' </summary>
        Friend Function bb(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", mGlobalVariables.blnAppointmentMode)) = ak And tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", mGlobalVariables.blnAppointmentMode)) = ""
        End Function

        ''' <summary>
        ''' Range version of bb: StartDate must be within ak..al inclusive, and ProjectValue must be
        ''' empty.
        ''' </summary>
        Friend Function bc(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return (tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", mGlobalVariables.blnAppointmentMode)) >= ak And tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", mGlobalVariables.blnAppointmentMode)) <= al) And tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", mGlobalVariables.blnAppointmentMode)) = ""
        End Function

        ''' <summary>
        ''' Same as bb, but tests ActivityValue for emptiness instead of ProjectValue.
        ''' </summary>
        Friend Function bd(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", mGlobalVariables.blnAppointmentMode)) = ak And tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", mGlobalVariables.blnAppointmentMode)) = ""
        End Function

        ''' <summary>
        ''' Range version of bd: StartDate within ak..al and ActivityValue empty.
        ''' </summary>
        Friend Function be(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return (tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", mGlobalVariables.blnAppointmentMode)) >= ak And tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", mGlobalVariables.blnAppointmentMode)) <= al) And tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", mGlobalVariables.blnAppointmentMode)) = ""
        End Function
    End Class

    Friend NotInheritable Class g
        ''' <summary>
        ''' Logical field name that every test in this class compares with the text box value.
        ''' </summary>
        Public bf As String
        ''' <summary>
        ''' Shared f instance; its an member supplies the tbDurationValue text used as the
        ''' comparison operand.
        ''' </summary>
        Public bh As f

        Friend Function bi(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            ' Matches when the raw field equals the text, or when fNZ's Integer conversion of it
            ' equals the text. This lets a stored numeric value such as 3.0 still match a typed
            ' "3".
            Return tt.FieldValues(mSharePoint.GetSharePointFieldName(bf, mGlobalVariables.blnAppointmentMode)) = bh.an.tbDurationValue.Text Or mCommonCodes.fNZ(tt.FieldValues(mSharePoint.GetSharePointFieldName(bf, mGlobalVariables.blnAppointmentMode)), VariantType.Integer, False) = bh.an.tbDurationValue.Text
        End Function

        Friend Function bj(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            ' The field is compared with the box's String text, so the runtime decides whether the
            ' comparison is numeric or textual.
            Return tt.FieldValues(mSharePoint.GetSharePointFieldName(bf, mGlobalVariables.blnAppointmentMode)) > bh.an.tbDurationValue.Text
        End Function

        Friend Function bk(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return tt.FieldValues(mSharePoint.GetSharePointFieldName(bf, mGlobalVariables.blnAppointmentMode)) < bh.an.tbDurationValue.Text
        End Function

        Friend Function bl(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return tt.FieldValues(mSharePoint.GetSharePointFieldName(bf, mGlobalVariables.blnAppointmentMode)) >= bh.an.tbDurationValue.Text
        End Function

        Friend Function bm(ByVal tt As Microsoft.SharePoint.Client.ListItem) As Boolean
            Return tt.FieldValues(mSharePoint.GetSharePointFieldName(bf, mGlobalVariables.blnAppointmentMode)) <= bh.an.tbDurationValue.Text
        End Function
    End Class

    <Serializable()> _
    Friend NotInheritable Class h
        ''' <summary>
        ''' Single shared instance, created once when the class is first used.
        ''' </summary>
        Public Shared ReadOnly bn As h = New h()
        ''' <summary>
        ''' Shared delegate slots with the predicate signature. They start as Nothing until
        ''' something assigns them.
        ''' </summary>
        Public Shared bo As Func(Of Microsoft.SharePoint.Client.ListItem, Boolean)
        Public Shared bp As Func(Of Microsoft.SharePoint.Client.ListItem, Boolean)
        Public Shared bq As Func(Of Microsoft.SharePoint.Client.ListItem, Boolean)
        Public Shared br As Func(Of Microsoft.SharePoint.Client.ListItem, Boolean)
    End Class

End Class
