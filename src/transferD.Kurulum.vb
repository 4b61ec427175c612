' Declares part of a Windows Forms form: a few private state fields, the constructor, the Dispose
' override, and a run of public WithEvents text box, scroll bar and label fields. Every control
' field starts as Nothing. The constructor runs InitializeComponent before anything else, and
' Dispose releases the shared components container before handing off to the base form.
Imports System.Data.SqlClient
Imports GemBox.Document
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports MigraDoc.Rendering


Partial Class transferD
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Visual Basic array bounds are upper bounds, so this holds 51 Short values, indices 0 through
    ''' 50, each starting at 0.
    ''' </summary>
    Dim Uzunluk(50) As Short

    Dim Text2den As Boolean = False
    ''' <summary>
    ''' Upper bound 12 gives 13 Boolean slots, indices 0 to 12, all False when the form is created.
    ''' </summary>
    Dim CokluCevap(12) As Boolean

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this constructor by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, where Disposing is
        ' True, and not during finalization.
        if Disposing then
            ' This check skips the release when the components container was never created.
            if components isnot Nothing then
                components.Dispose()
            end if
        end if
        ' The base form's Dispose runs in both cases, so it can release its own resources whether
        ' or not Disposing is set.
        MyBase.Dispose(Disposing)
    End Sub
    ''' <summary>
    ''' WithEvents lets methods bind to these fields through Handles clauses. Assigning a new
    ''' control to a field moves those handlers from the old instance to the new one.
    ''' </summary>
    Public WithEvents _Text2_10 As TextBox
    Public WithEvents _Text2_11 As TextBox
    Public WithEvents _Text2_8 As TextBox
    Public WithEvents _Text2_9 As TextBox
    Public WithEvents HScroll1 As HScrollBar
    Public WithEvents _Text2_3 As TextBox
    Public WithEvents _Text2_2 As TextBox
    Public WithEvents _Text2_1 As TextBox
    Public WithEvents _Text2_0 As TextBox
    Public WithEvents _Text2_7 As TextBox
    Public WithEvents _Text2_6 As TextBox
    Public WithEvents _Text2_5 As TextBox
    Public WithEvents _Text2_4 As TextBox
    Public WithEvents Text1 As TextBox
    ''' <summary>
    ''' Label fields in this block run from suffix 69 down to 5 without gaps.
    ''' </summary>
    Public WithEvents _Label6_69 As Label
    Public WithEvents _Label6_68 As Label
    Public WithEvents _Label6_67 As Label
    Public WithEvents _Label6_66 As Label
    Public WithEvents _Label6_65 As Label
    Public WithEvents _Label6_64 As Label
    Public WithEvents _Label6_63 As Label
    Public WithEvents _Label6_62 As Label
    Public WithEvents _Label6_61 As Label
    Public WithEvents _Label6_60 As Label
    Public WithEvents _Label6_59 As Label
    Public WithEvents _Label6_58 As Label
    Public WithEvents _Label6_57 As Label
    Public WithEvents _Label6_56 As Label
    Public WithEvents _Label6_55 As Label
    Public WithEvents _Label6_54 As Label
    Public WithEvents _Label6_53 As Label
    Public WithEvents _Label6_52 As Label
    Public WithEvents _Label6_51 As Label
    Public WithEvents _Label6_50 As Label
    Public WithEvents _Label6_49 As Label
    Public WithEvents _Label6_48 As Label
    Public WithEvents _Label6_47 As Label
    Public WithEvents _Label6_46 As Label
    Public WithEvents _Label6_45 As Label
    Public WithEvents _Label6_44 As Label
    Public WithEvents _Label6_43 As Label
    Public WithEvents _Label6_42 As Label
    Public WithEvents _Label6_41 As Label
    Public WithEvents _Label6_40 As Label
    Public WithEvents _Label6_39 As Label
    Public WithEvents _Label6_38 As Label
    Public WithEvents _Label6_37 As Label
    Public WithEvents _Label6_36 As Label
    Public WithEvents _Label6_35 As Label
    Public WithEvents _Label6_34 As Label
    Public WithEvents _Label6_33 As Label
    Public WithEvents _Label6_32 As Label
    Public WithEvents _Label6_31 As Label
    Public WithEvents _Label6_30 As Label
    Public WithEvents _Label6_29 As Label
    Public WithEvents _Label6_28 As Label
    Public WithEvents _Label6_27 As Label
    Public WithEvents _Label6_26 As Label
    Public WithEvents _Label6_25 As Label
    Public WithEvents _Label6_24 As Label
    Public WithEvents _Label6_23 As Label
    Public WithEvents _Label6_22 As Label
    Public WithEvents _Label6_21 As Label
    Public WithEvents _Label6_20 As Label
    Public WithEvents _Label6_19 As Label
    Public WithEvents _Label6_18 As Label
    Public WithEvents _Label6_17 As Label
    Public WithEvents _Label6_16 As Label
    Public WithEvents _Label6_15 As Label
    Public WithEvents _Label6_14 As Label
    Public WithEvents _Label6_13 As Label
    Public WithEvents _Label6_12 As Label
    Public WithEvents _Label6_11 As Label
    Public WithEvents _Label6_10 As Label
    Public WithEvents _Label6_9 As Label
    Public WithEvents _Label6_8 As Label
    Public WithEvents _Label6_7 As Label
    Public WithEvents _Label6_6 As Label
    Public WithEvents _Label6_5 As Label

End Class
