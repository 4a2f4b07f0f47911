' Stand-in for the MicroFour.StrataFrame framework: a business object whose rows are kept in a
' DataTable filled from the connection of DataBasics.
Imports System.ComponentModel
Imports MicroFour.StrataFrame.Data

Namespace Business
    Public Class BusinessLayer

        Private Shared ReadOnly _customDescriptors As New Dictionary(Of Type, FieldPropertyDescriptor())
        Private _rowIndex As Integer

        Public Property CurrentDataTable As New DataTable

        Public ReadOnly Property Count As Integer
            Get
                Return CurrentDataTable.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The row this object presents: the first, or the one a binding source made it for.
        ''' </summary>
        Public ReadOnly Property CurrentRow As DataRow
            Get
                Return CurrentDataTable.Rows(_rowIndex)
            End Get
        End Property

        Public Sub FillDataTable(ByVal command As System.Data.Common.DbCommand)
            command.Connection = DataBasics.Connection
            Dim table As New DataTable
            Using reader = command.ExecuteReader()
                table.Load(reader)
            End Using
            CurrentDataTable = table
            _rowIndex = 0
        End Sub

        ''' <summary>
        ''' False while this type's custom descriptors still have to be asked for.
        ''' </summary>
        Protected Overridable ReadOnly Property AreCustomDescriptorsEvaluated As Boolean
            Get
                Return _customDescriptors.ContainsKey(Me.GetType)
            End Get
        End Property

        Protected Overridable Function GetCustomBindablePropertyDescriptors() As FieldPropertyDescriptor()
            Return New FieldPropertyDescriptor() {}
        End Function

        ''' <summary>
        ''' One descriptor per column, then the custom ones of this type.
        ''' </summary>
        Friend Function GetBindableProperties() As PropertyDescriptorCollection
            If Not AreCustomDescriptorsEvaluated Then
                _customDescriptors(Me.GetType) = GetCustomBindablePropertyDescriptors()
            End If
            Dim descriptors As New List(Of PropertyDescriptor)
            For Each column As DataColumn In CurrentDataTable.Columns
                descriptors.Add(New FieldPropertyDescriptor(column.ColumnName, column.DataType))
            Next
            descriptors.AddRange(_customDescriptors(Me.GetType))
            Return New PropertyDescriptorCollection(descriptors.ToArray)
        End Function

        ''' <summary>
        ''' An object of this type on each row.
        ''' </summary>
        Friend Iterator Function RowObjects() As IEnumerable(Of BusinessLayer)
            For index As Integer = 0 To Count - 1
                Dim rowObject = CType(Activator.CreateInstance(Me.GetType), BusinessLayer)
                rowObject.CurrentDataTable = CurrentDataTable
                rowObject._rowIndex = index
                Yield rowObject
            Next
        End Function
    End Class
End Namespace
