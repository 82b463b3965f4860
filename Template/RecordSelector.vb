' Record navigation for a converted bound form: first, previous, next and last record of the
' table TableName in DataSetSorce. Each move raises PositionChanged with the current row.
Public Class RecordSelector
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnFirst As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents lblPosition As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnLast As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnFirst = New System.Windows.Forms.Button
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.lblPosition = New System.Windows.Forms.Label
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnLast = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.btnFirst.Location = New System.Drawing.Point(0, 0)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(24, 16)
        Me.btnFirst.Text = "|<"
        Me.btnPrevious.Location = New System.Drawing.Point(24, 0)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(24, 16)
        Me.btnPrevious.Text = "<"
        Me.lblPosition.Location = New System.Drawing.Point(48, 0)
        Me.lblPosition.Name = "lblPosition"
        Me.lblPosition.Size = New System.Drawing.Size(72, 16)
        Me.lblPosition.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNext.Location = New System.Drawing.Point(120, 0)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(24, 16)
        Me.btnNext.Text = ">"
        Me.btnLast.Location = New System.Drawing.Point(144, 0)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(24, 16)
        Me.btnLast.Text = ">|"
        Me.Controls.Add(Me.btnFirst)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.lblPosition)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnLast)
        Me.Name = "RecordSelector"
        Me.Size = New System.Drawing.Size(360, 16)
        Me.ResumeLayout(False)
    End Sub

#End Region

    Public Event PositionChanged(ByVal Row As DataRow)

    Private DataSetObject As DataSet
    Private TableNameString As String

    Public Property DataSetSorce() As DataSet
        Get
            Return DataSetObject
        End Get
        Set(ByVal Value As DataSet)
            DataSetObject = Value
            ShowPosition()
        End Set
    End Property

    Public Property TableName() As String
        Get
            Return TableNameString
        End Get
        Set(ByVal Value As String)
            TableNameString = Value
            ShowPosition()
        End Set
    End Property

    ' The form's position in the table, or Nothing before both properties are set.
    Private Function Manager() As BindingManagerBase
        If DataSetObject Is Nothing Or TableNameString = "" Or Me.ParentForm Is Nothing Then Return Nothing
        Return Me.ParentForm.BindingContext(DataSetObject, TableNameString)
    End Function

    Private Sub MoveTo(ByVal Position As Integer)
        Dim bm As BindingManagerBase = Manager()
        If bm Is Nothing Then Return
        If Position >= bm.Count Then Position = bm.Count - 1
        If Position < 0 Then Position = 0
        bm.Position = Position
        ShowPosition()
    End Sub

    Private Sub ShowPosition()
        Dim bm As BindingManagerBase = Manager()
        If bm Is Nothing Then Return
        lblPosition.Text = (bm.Position + 1).ToString() & " / " & bm.Count.ToString()
        If bm.Count > 0 Then
            RaiseEvent PositionChanged(CType(bm.Current, DataRowView).Row)
        End If
    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        MoveTo(0)
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        MoveTo(Manager().Position - 1)
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        MoveTo(Manager().Position + 1)
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
        MoveTo(Integer.MaxValue)
    End Sub
End Class
