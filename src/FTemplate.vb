' Declares the fields of a DevExpress form: a grid with its view, eight columns and a picture
' editor, a string-keyed dictionary, two accordion element references, a text control and an
' editor block; it has no methods, and no field is given a value here.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FTemplate
    Inherits DevExpress.XtraEditors.XtraForm

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses bind to the events of this grid and its view
    ''' and columns.
    ''' </summary>
    Friend WithEvents GridControl8 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView8 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn22 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn23 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn24 As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' This is an in-grid picture editor that a grid column can use to show image cells.
    ''' </summary>
    Friend WithEvents RepositoryItemPictureEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents GridColumn25 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn26 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn27 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn28 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn29 As DevExpress.XtraGrid.Columns.GridColumn

    ''' <summary>
    ''' The values are typed as Object, so each one has to be cast when it is read.
    ''' </summary>
    Private _Template As Dictionary(Of String, Object)


    ''' <summary>
    ''' At class level Dim makes these two fields Private.
    ''' </summary>
    Dim StampaAttuale As DevExpress.XtraBars.Navigation.AccordionControlElement
    Dim ScriptAttuale As DevExpress.XtraBars.Navigation.AccordionControlElement

    Private _TestoSelezionato As TXTextControl.TextControl
    ''' <summary>
    ''' This field is Public, unlike the private text control above, so outside code can read or
    ''' replace it directly.
    ''' </summary>
    Public BloccoSelezionato As CBloccoEditor

End Class
