' Provides a DataGridView text cell whose editor is a TextBox that takes only digits, one decimal
' point and backspace. The cell names NumericEditingControl as its EditType, so the grid creates
' that control when editing starts, and InitializeEditingControl copies the cell's Value into it.
' While editing, each text change flags the control as changed and marks the grid's current cell
' dirty, so the grid reads the text back as the new value. Values stay strings throughout, and new
' rows start empty.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing


Public Class NumericTextCell
    Inherits DataGridViewTextBoxCell

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, _
      ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As  _
      DataGridViewCellStyle)
        ' Any exception here, including a failed cast of the grid's editing control, is caught and
        ' ignored, so the editor opens with whatever text it already held.
        Try
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, _
                dataGridViewCellStyle)

            Dim ctl As NumericEditingControl = DataGridView.EditingControl
            ' Setting Text fires OnTextChanged when the text differs, so opening the editor on a
            ' non-empty cell already marks the cell dirty.
            ctl.Text = Value
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(NumericEditingControl)
        End Get
    End Property


    ''' <summary>
    ''' The cell stores the typed text as a String; digits are never parsed into a number here.
    ''' </summary>
    Public Overrides ReadOnly Property ValueType() As System.Type
        Get
            Return GetType(String)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return String.Empty
        End Get
    End Property

End Class

''' <summary>
''' Editing control that the grid hosts in a NumericTextCell; the grid assigns its DataGridView, row
''' index and changed flag through the interface members below.
''' </summary>
Friend NotInheritable Class NumericEditingControl
    Inherits TextBox
    Implements IDataGridViewEditingControl

    Private _dataGridView As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Set by OnTextChanged and read or reset by the grid through EditingControlValueChanged.
    ''' </summary>
    Private _cellEditValueHasChanged As Boolean
    Private _rowIndex As Integer

    Public Sub New()
        _cellEditValueHasChanged = False
    End Sub

    ' Implements the IDataGridViewEditingControl.EditingControlFormattedValue 
    ' property.
    Public Property EditingControlFormattedValue() As Object Implements _
                    IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Text
        End Get
        Set(ByVal Value As Object)
            ' Values of any other type are ignored, leaving Text unchanged.
            If TypeOf Value Is String Then
                Me.Text = CStr(Value)
            End If
        End Set
    End Property

    ' Implements the _
    ' IDataGridViewEditingControl.GetEditingControlFormattedValue method.
    Public Function GetEditingControlFormattedValue(ByVal context As  _
                    DataGridViewDataErrorContexts) As Object Implements _
                    IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Text
    End Function

    ' Implements the _
    ' IDataGridViewEditingControl.ApplyCellStyleToEditingControl method.
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As  _
                    DataGridViewCellStyle) Implements _
                    IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only font and colours are taken from the cell style; alignment and padding are not
        ' applied.
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
    End Sub

    ' Implements the _
    ' IDataGridViewEditingControl.EditingControlRowIndex property.
    Public Property EditingControlRowIndex() As Integer Implements _
                    IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return _rowIndex
        End Get
        Set(ByVal Value As Integer)
            _rowIndex = Value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl.EditingControlWantsInputKey 
    ' method.
    Public Function EditingControlWantsInputKey(ByVal key As Keys, _
                    ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements _
                    IDataGridViewEditingControl.EditingControlWantsInputKey

        ' Remove all the keys from the keys processed.
        Select Case key And Keys.KeyCode
            ' Only the keypad decimal key is kept by the control, and the grid's own preference is
            ' ignored; for every other key, such as Right arrow, False lets the grid handle it,
            ' for example by moving to the next cell.
            Case Keys.Decimal
                Return True
            Case Else
                Return False
        End Select
    End Function

    ' Implements the _
    ' IDataGridViewEditingControl.PrepareEditingControlForEdit method.
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements _
                 IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub

    ' Implements the _
    ' IDataGridViewEditingControl.RepositionEditingControlOnValueChange 
    ' property.
    Public ReadOnly Property RepositionEditingControlOnValueChange() As _
                    Boolean Implements _
                    IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' False tells the grid that the editor keeps its position when the value changes.
            Return False
        End Get
    End Property

    ' Implements the _
    ' IDataGridViewEditingControl.EditingControlDataGridView property.
    Public Property EditingControlDataGridView() As DataGridView Implements _
                    IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return (_dataGridView)
        End Get
        Set(ByVal Value As DataGridView)
            _dataGridView = Value
        End Set
    End Property

    ' Implements the _
    ' IDataGridViewEditingControl.EditingControlValueChanged property.
    Public Property EditingControlValueChanged() As Boolean Implements _
                    IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return _cellEditValueHasChanged
        End Get
        Set(ByVal Value As Boolean)
            _cellEditValueHasChanged = Value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl.EditingPanelCursor property.
    Private ReadOnly Property EditingPanelCursor() As Cursor Implements _
                    IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(ByVal eventargs As EventArgs)
        ' Notify the DataGridView that the contents of the cell have changed.
        _cellEditValueHasChanged = True
        ' Relies on the grid having set EditingControlDataGridView before any text change.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(eventargs)

    End Sub

    Private Sub NumericEditingControl_KeyPress(ByVal sender As Object, _
                         ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' And binds tighter than Or, so a key passes when it is a digit, or when it is "." and the
        ' text has no "." yet; with text "12.5", typing "." finds InStr = 3, so the key is marked
        ' handled and dropped, while "7" passes.
        e.Handled = Not (IsNumeric(e.KeyChar) Or (e.KeyChar = ".") And _
                        ((InStr(sender.Text, ".")) = 0))
        ' Backspace fails the numeric test above, so it is allowed again here to let the user
        ' delete characters.
        If e.KeyChar = ControlChars.Back Then e.Handled = False
    End Sub

End Class
