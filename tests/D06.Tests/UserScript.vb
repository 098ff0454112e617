Imports System.Reflection

''' <summary>
''' Acts as the user while the program's modal dialogs run: each step waits on a WinForms timer until its condition
''' holds, then its action is posted to the message loop (so a step that opens a dialog does not hold the timer).
''' Message boxes (Mono's MessageBox is a modal form) are answered with Answer and their texts kept. After 30 seconds
''' every dialog is closed, so a stuck test fails instead of hanging.
''' </summary>
Public Class UserScript
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.Yes
    Public TimedOut As Boolean = False
    ''' <summary>What a step's action threw.</summary>
    Public ReadOnly Errors As New List(Of String)

    Private ReadOnly m_steps As New Queue(Of Tuple(Of Func(Of Boolean), Action))
    Private ReadOnly m_owner As Form
    Private ReadOnly m_start As Date = Now
    Private WithEvents m_timer As New Timer With {.Interval = 100}

    Public Sub New(ByVal PI_Owner As Form)
        m_owner = PI_Owner
        m_timer.Start()
    End Sub

    ''' <summary>Adds a step: when PI_Ready holds, PI_Act runs.</summary>
    Public Function [When](ByVal PI_Ready As Func(Of Boolean), ByVal PI_Act As Action) As UserScript
        m_steps.Enqueue(Tuple.Create(PI_Ready, PI_Act))
        Return Me
    End Function

    Public ReadOnly Property StepsLeft As Integer
        Get
            Return m_steps.Count
        End Get
    End Property

    Private Sub m_timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim fld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(If(fld Is Nothing, f.Text, CStr(fld.GetValue(f))))
                f.DialogResult = Answer
                f.Close()
                Exit Sub
            End If
        Next
        If (Now - m_start).TotalSeconds > 30 Then
            TimedOut = True
            m_steps.Clear()
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If f IsNot m_owner AndAlso f.Modal Then f.Close()
            Next
            Exit Sub
        End If
        If m_steps.Count > 0 AndAlso m_steps.Peek().Item1.Invoke() Then
            Dim act As Action = m_steps.Dequeue().Item2
            m_owner.BeginInvoke(New Action(Sub()
                                               Try
                                                   act()
                                               Catch ex As Exception
                                                   Errors.Add(ex.ToString())
                                               End Try
                                           End Sub))
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
    End Sub

    '--- what the user sees and does --------------------------------------------------------------------------

    ''' <summary>The shown form of exactly this type, or Nothing.</summary>
    Public Shared Function Shown(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType() Is GetType(T))
    End Function

    ''' <summary>A field or property (also private, also a WithEvents control) of an object.</summary>
    Public Shared Function Member(Of T)(ByVal PI_Obj As Object, ByVal PI_Name As String) As T
        Const BF As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly
        Dim tp As Type = PI_Obj.GetType()
        While tp IsNot Nothing
            Dim p = tp.GetProperty(PI_Name, BF)
            If p IsNot Nothing Then Return CType(p.GetValue(PI_Obj), T)
            Dim f = tp.GetField(PI_Name, BF)
            If f IsNot Nothing Then Return CType(f.GetValue(PI_Obj), T)
            tp = tp.BaseType
        End While
        Throw New MissingMemberException(PI_Obj.GetType().Name, PI_Name)
    End Function

    ''' <summary>Presses a key on a control (its KeyDown, as the keyboard raises it).</summary>
    Public Shared Sub Key(ByVal PI_Ctl As Control, ByVal PI_Key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(PI_Ctl, {New KeyEventArgs(PI_Key)})
        Application.DoEvents()
    End Sub

    ''' <summary>Double-clicks the middle of a grid cell.</summary>
    Public Shared Sub DoubleClickCell(ByVal PI_Spd As FarPoint.Win.Spread.FpSpread, ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim r As Rectangle = PI_Spd.GetCellRectangle(0, 0, PI_Row, PI_Col)
        Dim e As New MouseEventArgs(MouseButtons.Left, 2, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(PI_Spd, {e})
    End Sub

    ''' <summary>Picks the row whose column PI_Col reads PI_Text in a lookup list and presses 選択 (no such row: キャンセル).</summary>
    Public Shared Sub PickRow(ByVal PI_Lookup As FRM_FK02, ByVal PI_Col As String, ByVal PI_Text As String)
        For Each r As DataGridViewRow In PI_Lookup.dgvList.Rows
            If CStr(r.Cells(PI_Col).Value).Trim = PI_Text Then
                PI_Lookup.dgvList.CurrentCell = r.Cells(PI_Col)
                PI_Lookup.btnOK.PerformClick()
                Exit Sub
            End If
        Next
        PI_Lookup.btnCancel.PerformClick()
    End Sub

End Class
