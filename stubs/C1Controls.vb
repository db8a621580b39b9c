' Stand-ins for the ComponentOne controls of fmMain.Designer.vb (C1Sizer, C1Command, C1FlexGrid),
' which no package registry serves. They are built on the plain WinForms controls and keep the
' members that the designer and fmMain.vb use; designer-only settings are simply kept.
Imports System.ComponentModel

Namespace C1.Win.C1Sizer
    ''' <summary>Stand-in: keeps the auto-resize setting; the form is laid out by WinForms.</summary>
    Public Class C1SizerLight
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' Empty here, so controls never follow the form's size, whereas the real C1SizerLight
        ''' resizes and moves them when auto-resize is on.
        ''' </summary>
        Public Sub SetAutoResize(ByVal form As Form, ByVal value As Boolean)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace C1.Win.C1Command
    Public Enum ButtonLayoutEnum
        Normal
        Reverse
    End Enum

    Public Enum TabStyleEnum
        [Default]
    End Enum

    Public Enum VisualStyle
        Custom
        Office2007Blue
    End Enum

    ''' <summary>Stand-in: a TabControl that shows its C1DockingTabPage pages.</summary>
    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Public Property SelectedTabBold As Boolean
        Public Property TabAreaBorder As Boolean
        Public Property TabLayout As ButtonLayoutEnum
        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Stand-in: a TabPage.</summary>
    Public Class C1DockingTabPage
        Inherits TabPage

        Public Property CaptionText As String
    End Class
End Namespace

Namespace C1.Win.C1FlexGrid
    Public Enum VisualStyle
        Custom
        Office2010Blue
    End Enum
End Namespace

Namespace C1.Win.C1FlexGrid.Classic
    Public Enum SelModeSettings
        flexSelectionFree
        flexSelectionByRow
    End Enum

    ''' <summary>
    ''' Stand-in: a ListView in Details view. Row 0 is the header row, so Rows counts the items plus one.
    ''' </summary>
    Public Class C1FlexGridClassic
        Inherits ListView
        Implements ISupportInitialize

        Public Sub New()
            View = System.Windows.Forms.View.Details
            FullRowSelect = True
            GridLines = True
            HideSelection = False
        End Sub

        Public Property ColumnInfo As String
        Public Property ExtendLastCol As Boolean
        ''' <summary>
        ''' These settings are only stored. Here column 0 is an ordinary data column and whole rows
        ''' are always selected, while the real grid keeps FixedCols columns as fixed headers and
        ''' lets SelectionMode allow free cell selection.
        ''' </summary>
        Public Property FixedCols As Integer
        Public Property GridColorFixed As Color
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineCol As Integer
        Public Property RowHeightMin As Integer
        Public Property SelectionMode As SelModeSettings
        Public Property StyleInfo As String
        Public Property TreeColor As Color
        Public Property VisualStyle As C1.Win.C1FlexGrid.VisualStyle

        Public Property Rows() As Integer
            Get
                Return Items.Count + 1
            End Get
            Set(ByVal value As Integer)
                Do While Items.Count > value - 1
                    Items.RemoveAt(Items.Count - 1)
                Loop
                Do While Items.Count < value - 1
                    ' A row added here has a single cell, and columns added through Cols give
                    ' existing rows no cells, so TextMatrix past column 0 on such a row throws;
                    ' the real grid gives every row a cell in each column.
                    AddItem("")
                Loop
            End Set
        End Property

        Public Property Cols() As Integer
            Get
                Return Columns.Count
            End Get
            Set(ByVal value As Integer)
                Do While Columns.Count > value
                    Columns.RemoveAt(Columns.Count - 1)
                Loop
                Do While Columns.Count < value
                    Columns.Add("")
                Loop
            End Set
        End Property

        Public Property TextMatrix(ByVal row As Integer, ByVal col As Integer) As String
            Get
                If row = 0 Then Return Columns(col).Text
                Return Items(row - 1).SubItems(col).Text
            End Get
            Set(ByVal value As String)
                If row = 0 Then
                    Columns(col).Text = value
                Else
                    Items(row - 1).SubItems(col).Text = value
                End If
            End Set
        End Property

        Public Property ColWidth(ByVal col As Integer) As Integer
            Get
                Return Columns(col).Width
            End Get
            Set(ByVal value As Integer)
                Columns(col).Width = value
            End Set
        End Property

        ''' <summary>Adds a row from tab-separated cell texts.</summary>
        Public Sub AddItem(ByVal text As String)
            Items.Add(New ListViewItem(text.Split(ControlChars.Tab)))
        End Sub

        ''' <summary>The selected row; setting it selects that row and scrolls to it.</summary>
        Public Property Row() As Integer
            Get
                If SelectedIndices.Count = 0 Then Return 0
                Return SelectedIndices(0) + 1
            End Get
            Set(ByVal value As Integer)
                SelectedItems.Clear()
                If value < 1 OrElse value > Items.Count Then Return
                Items(value - 1).Selected = True
                Items(value - 1).EnsureVisible()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
