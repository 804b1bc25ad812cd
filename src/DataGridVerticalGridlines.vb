Imports System.ComponentModel

Namespace DataGridVerticalGridlines

    ''' <summary>
    ''' One end of a marker line. Raises PropertyChanged when X or Y changes, so the chart redraws a
    ''' moved line.
    ''' </summary>
    Public Class AnnotationPoint
        Implements INotifyPropertyChanged

        Private _x As Double
        Private _y As Double

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Property X As Double
            Get
                Return _x
            End Get
            Set(value As Double)
                If Not value = _x Then
                    _x = value
                    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("X"))
                End If
            End Set
        End Property

        Public Property Y As Double
            Get
                Return _y
            End Get
            Set(value As Double)
                If Not value = _y Then
                    _y = value
                    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Y"))
                End If
            End Set
        End Property
    End Class
End Namespace
