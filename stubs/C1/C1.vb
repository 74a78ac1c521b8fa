' Stand-in for the ComponentOne WinForms controls (C1.Win.C1Command, C1.Win.C1Sizer and
' C1.Win.C1FlexGrid, not served by any registry). Only what AP103's designer files and code use,
' built on the standard Windows Forms controls.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Command

    Public Enum VisualStyle
        Custom = 0
    End Enum

    ''' <summary>
    ''' A tab control whose pages are C1DockingTabPage.
    ''' </summary>
    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        ''' <summary>
        ''' These four properties are only stored and change nothing on screen, whereas the
        ''' ComponentOne tab control uses them to bold the selected tab's caption and to paint the
        ''' tab area and its style.
        ''' </summary>
        Public Property SelectedTabBold As Boolean
        Public Property TabAreaBackColor As Color
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' A tab page; TabVisible False takes its tab off the strip, True puts it back.
    ''' </summary>
    Public Class C1DockingTabPage
        Inherits TabPage

        Private mOwner As TabControl

        Public Property CaptionText As String
        Public Property TabBackColor As Color

        Public Property TabVisible As Boolean
            Get
                Return mOwner Is Nothing
            End Get
            Set(ByVal value As Boolean)
                If Not value AndAlso mOwner Is Nothing AndAlso TypeOf Parent Is TabControl Then
                    mOwner = CType(Parent, TabControl)
                    If mOwner.SelectedTab Is Me Then mOwner.SelectedIndex = (mOwner.SelectedIndex + 1) Mod mOwner.TabCount
                    mOwner.TabPages.Remove(Me)
                ElseIf value AndAlso mOwner IsNot Nothing Then
                    ' A page shown again is appended at the end of the strip, while in
                    ' ComponentOne a hidden page keeps its place among the tabs.
                    mOwner.TabPages.Add(Me)
                    mOwner = Nothing
                End If
            End Set
        End Property
    End Class

End Namespace

Namespace C1.Win.C1Sizer

    ''' <summary>
    ''' SetAutoResize(form, True) scales the form's controls, and their fonts, with its client size
    ''' on resize.
    ''' </summary>
    Public Class C1SizerLight
        Inherits Component
        Implements ISupportInitialize

        Private mForm As Form
        Private mAuto As Boolean
        Private mSize As Size
        Private mBounds As New Dictionary(Of Control, Rectangle)
        Private mFonts As New Dictionary(Of Control, Font)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub SetAutoResize(ByVal form As Form, ByVal value As Boolean)
            If mForm Is Nothing Then
                mForm = form
                ' The designer calls this before the controls are added, so the layout is taken
                ' again once the form has loaded.
                AddHandler form.Load, Sub() Capture()
                AddHandler form.Resize, AddressOf form_Resize
            End If
            mAuto = value
            Capture()
        End Sub

        Private Sub Capture()
            mSize = mForm.ClientSize
            mBounds.Clear()
            mFonts.Clear()
            Add(mForm)
        End Sub

        Private Sub Add(ByVal parent As Control)
            For Each c As Control In parent.Controls
                mBounds(c) = c.Bounds
                mFonts(c) = c.Font
                Add(c)
            Next
        End Sub

        Private Sub form_Resize(ByVal sender As Object, ByVal e As EventArgs)
            If Not mAuto OrElse mSize.Width = 0 OrElse mSize.Height = 0 Then Exit Sub
            Dim fx As Double = mForm.ClientSize.Width / mSize.Width
            Dim fy As Double = mForm.ClientSize.Height / mSize.Height
            For Each kv As KeyValuePair(Of Control, Rectangle) In mBounds
                Dim r As Rectangle = kv.Value
                Dim f As Font = mFonts(kv.Key)
                kv.Key.Bounds = New Rectangle(CInt(r.X * fx), CInt(r.Y * fy), CInt(r.Width * fx), CInt(r.Height * fy))
                kv.Key.Font = New Font(f.FontFamily, CSng(f.Size * Math.Min(fx, fy)), f.Style, f.Unit)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Classic

    Public Class Column
        Public Property Name As String = ""
    End Class

    ''' <summary>
    ''' A grid of text cells: Rows and Cols count the fixed rows too, AddItem appends a row.
    ''' </summary>
    Public Class C1FlexGridClassic
        Inherits Control

        ''' <summary>
        ''' Cells hold only text and nothing is painted, whereas the ComponentOne grid draws its
        ''' cells and keeps each value as it was set.
        ''' </summary>
        Private mCells As New List(Of List(Of String))
        Private mColumns As New List(Of Column)

        Public Property FixedRows As Integer = 1

        Public Sub New()
            Rows = 1
            Cols = 1
        End Sub

        Public Property Rows As Integer
            Get
                Return mCells.Count
            End Get
            Set(ByVal value As Integer)
                Do While mCells.Count > value
                    mCells.RemoveAt(mCells.Count - 1)
                Loop
                Do While mCells.Count < value
                    mCells.Add(Enumerable.Repeat("", Cols).ToList)
                Loop
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return mColumns.Count
            End Get
            Set(ByVal value As Integer)
                Do While mColumns.Count > value
                    mColumns.RemoveAt(mColumns.Count - 1)
                Loop
                Do While mColumns.Count < value
                    mColumns.Add(New Column)
                Loop
                For Each row As List(Of String) In mCells
                    Do While row.Count > value
                        row.RemoveAt(row.Count - 1)
                    Loop
                    Do While row.Count < value
                        row.Add("")
                    Loop
                Next
            End Set
        End Property

        Public ReadOnly Property ColumnCollection(ByVal index As Integer) As Column
            Get
                Return mColumns(index)
            End Get
        End Property

        ''' <summary>
        ''' Appends a row; the text fills its cells, split at tabs.
        ''' </summary>
        Public Sub AddItem(ByVal item As String)
            Rows += 1
            Dim parts() As String = item.Split(ControlChars.Tab)
            For i As Integer = 0 To Math.Min(parts.Length, Cols) - 1
                mCells(Rows - 1)(i) = parts(i)
            Next
        End Sub

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return mCells(row)(col)
            End Get
            Set(ByVal value As Object)
                mCells(row)(col) = CStr(value)
            End Set
        End Property
    End Class

End Namespace
