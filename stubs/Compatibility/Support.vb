' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which can't be
' had here: only the members that the program calls.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Strings.Format(Expression, Style)
        End Function

        ' 1440 twips an inch, at the screen's own DPI.
        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * 1440 / ScreenDpi(True)
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * 1440 / ScreenDpi(False)
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X * ScreenDpi(True) / 1440
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y * ScreenDpi(False) / 1440
        End Function

        Private Function ScreenDpi(ByVal Horizontal As Boolean) As Single
            Using G As Drawing.Graphics = Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Return If(Horizontal, G.DpiX, G.DpiY)
            End Using
        End Function

        ' Modal 1 shows the form as a dialog of OwnerForm, 0 shows it modeless.
        Public Sub ShowForm(ByVal Form As Form, Optional ByVal Modal As Integer = 0, Optional ByVal OwnerForm As Form = Nothing)
            If Modal = 1 Then
                ' Mono leaves the other forms disabled when a modal form ends by hiding itself, so
                ' those that were enabled are enabled again, as they are once a modal form is gone.
                Dim WereEnabled As New List(Of Form)
                For Each Other As Form In Application.OpenForms
                    If Other.Enabled Then WereEnabled.Add(Other)
                Next
                Form.ShowDialog(OwnerForm)
                For Each Other As Form In WereEnabled
                    Other.Enabled = True
                Next
            Else
                Form.Show(OwnerForm)
            End If
        End Sub

        Public Function GetItemString(ByVal ListControl As ComboBox, ByVal Index As Integer) As String
            Return ListControl.GetItemText(ListControl.Items(Index))
        End Function
    End Module

    ' A VB6 control array: member controls by index, and their events raised once for all of them
    ' with the member control as sender.
    Public MustInherit Class ControlArray(Of T As Control)
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly Members As New Dictionary(Of Short, T)

        Protected Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal Member As T, ByVal Index As Short)
            Members(Index) = Member
            HookUp(Member)
        End Sub

        Public Function GetIndex(ByVal Member As T) As Short
            For Each Pair As KeyValuePair(Of Short, T) In Members
                If Pair.Value Is Member Then Return Pair.Key
            Next
            Throw New ArgumentException("Control is not a member of this array.")
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return Members(Index)
            End Get
        End Property

        Protected Overridable Sub HookUp(ByVal Member As T)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LabelArray
        Inherits ControlArray(Of Label)

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class TextBoxArray
        Inherits ControlArray(Of TextBox)

        Public Event TextChanged As EventHandler
        Public Event KeyPress As KeyPressEventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub HookUp(ByVal Member As TextBox)
            AddHandler Member.TextChanged, Sub(Sender As Object, E As EventArgs) RaiseEvent TextChanged(Sender, E)
            AddHandler Member.KeyPress, Sub(Sender As Object, E As KeyPressEventArgs) RaiseEvent KeyPress(Sender, E)
        End Sub
    End Class
End Namespace
