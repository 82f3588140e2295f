' Stand-in for the ObjectListView library (namespace BrightIdeasSoftware), written from the
' program's calls: only the members CSearcher uses. This file: delegates, interfaces, event
' arguments, OLVColumn, OLVListItem and ModelFilter. The list control is in ObjectListView.vb.

Namespace BrightIdeasSoftware

    ''' <summary>
    ''' Unlike ObjectListView, where AspectName may be a dotted path such as Owner.Name or may name
    ''' a parameterless method, this stub looks up the whole name as one public instance property or
    ''' field, so such names give Nothing.
    ''' </summary>
    Public Delegate Function AspectGetterDelegate(rowObject As Object) As Object
    Public Delegate Function AspectToStringConverterDelegate(value As Object) As String
    Public Delegate Function ImageGetterDelegate(rowObject As Object) As Object

    Public Interface IModelFilter
        Function Filter(modelObject As Object) As Boolean
    End Interface

    Public Interface IDragSource
        Function StartDrag(olv As ObjectListView, button As MouseButtons, item As OLVListItem) As Object
    End Interface

    ''' <summary>A filter that asks a predicate whether a model is shown.</summary>
    Public Class ModelFilter
        Implements IModelFilter

        Private ReadOnly _predicate As Predicate(Of Object)

        Public Sub New(predicate As Predicate(Of Object))
            _predicate = predicate
        End Sub

        Public Function Filter(modelObject As Object) As Boolean Implements IModelFilter.Filter
            Return _predicate Is Nothing OrElse _predicate(modelObject)
        End Function
    End Class

    ''' <summary>A row of the list, built from one model object.</summary>
    Public Class OLVListItem
        Inherits ListViewItem

        Public Property RowObject As Object

        Public Sub New(rowObject As Object)
            Me.RowObject = rowObject
        End Sub
    End Class

    ''' <summary>A column that takes its value from each model.</summary>
    Public Class OLVColumn
        Inherits ColumnHeader

        Private _fillsFreeSpace As Boolean

        Public Property AspectName As String
        Public Property AspectGetter As AspectGetterDelegate
        Public Property AspectToStringConverter As AspectToStringConverterDelegate
        Public Property ImageGetter As ImageGetterDelegate
        Public Property IsVisible As Boolean = True

        ' Where the column stood among the shown ones, kept while it is hidden.
        Friend LastDisplayIndex As Integer = -1

        ''' <summary>When True the column's width takes the room the other visible columns leave.</summary>
        Public Property FillsFreeSpace As Boolean
            Get
                Return _fillsFreeSpace
            End Get
            Set(value As Boolean)
                _fillsFreeSpace = value
                Dim olv = TryCast(ListView, ObjectListView)
                If olv IsNot Nothing Then olv.ResizeFreeSpaceFillingColumns()
            End Set
        End Property

        ''' <summary>The model's value for this column, before conversion to text.</summary>
        Friend Function GetValue(rowObject As Object) As Object
            If AspectGetter IsNot Nothing Then Return AspectGetter(rowObject)
            If rowObject Is Nothing OrElse String.IsNullOrEmpty(AspectName) Then Return Nothing
            Dim flags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
            Dim t = rowObject.GetType()
            Try
                Dim p = t.GetProperty(AspectName, flags)
                If p IsNot Nothing AndAlso p.CanRead AndAlso p.GetIndexParameters().Length = 0 Then
                    Return p.GetValue(rowObject, Nothing)
                End If
                Dim f = t.GetField(AspectName, flags)
                If f IsNot Nothing Then Return f.GetValue(rowObject)
            Catch ex As Reflection.TargetInvocationException
            Catch ex As Reflection.AmbiguousMatchException
            End Try
            Return Nothing
        End Function

        ''' <summary>The text the column shows for the model.</summary>
        Public Function GetStringValue(rowObject As Object) As String
            Return GetText(rowObject)
        End Function

        Friend Function GetText(rowObject As Object) As String
            Dim value = GetValue(rowObject)
            If AspectToStringConverter IsNot Nothing Then Return If(AspectToStringConverter(value), "")
            If value Is Nothing Then Return ""
            Return value.ToString()
        End Function

        ''' <summary>Writes a value into the field or property named AspectName; False when it can't.</summary>
        Friend Function PutValue(rowObject As Object, value As Object) As Boolean
            If rowObject Is Nothing OrElse String.IsNullOrEmpty(AspectName) Then Return False
            Dim flags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
            Dim t = rowObject.GetType()
            Try
                ' This stub also writes back only to a single property or field, while
                ' ObjectListView follows a dotted AspectName down to its last member.
                Dim p = t.GetProperty(AspectName, flags)
                If p IsNot Nothing AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 Then
                    p.SetValue(rowObject, ConvertTo(value, p.PropertyType), Nothing)
                    Return True
                End If
                Dim f = t.GetField(AspectName, flags)
                If f IsNot Nothing AndAlso Not f.IsInitOnly Then
                    f.SetValue(rowObject, ConvertTo(value, f.FieldType))
                    Return True
                End If
            Catch ex As Exception When TypeOf ex Is Reflection.TargetInvocationException OrElse
                                       TypeOf ex Is InvalidCastException OrElse
                                       TypeOf ex Is FormatException OrElse
                                       TypeOf ex Is OverflowException OrElse
                                       TypeOf ex Is ArgumentException
            End Try
            Return False
        End Function

        Private Shared Function ConvertTo(value As Object, target As Type) As Object
            If value Is Nothing OrElse target.IsInstanceOfType(value) Then Return value
            Dim inner = If(Nullable.GetUnderlyingType(target), target)
            If inner IsNot target AndAlso TypeOf value Is String AndAlso CStr(value) = "" Then Return Nothing
            Return Convert.ChangeType(value, inner)
        End Function
    End Class

    Public Class CellEditEventArgs
        Inherits EventArgs

        Public Column As OLVColumn
        Public RowObject As Object
        Public Value As Object
        Public NewValue As Object
        Public Cancel As Boolean
    End Class

    Public Class ToolTipShowingEventArgs
        Inherits EventArgs

        Public Column As OLVColumn
        Public Model As Object
        Public Text As String
    End Class

    Public Class BeforeSortingEventArgs
        Inherits EventArgs

        Public Canceled As Boolean
        Public ColumnToSort As OLVColumn
        Public SortOrder As SortOrder
    End Class

End Namespace
