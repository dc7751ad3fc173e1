' Holds one progress snapshot: which kind of data is counted (files, directories or size), a
' copied count, an extras count and a percentage. Each setter stores a new value and raises
' PropertyChanged with that property's name, so anything bound to the object can refresh.
Imports System.ComponentModel

Public Class ProgressData
    Implements INotifyPropertyChanged

    Public Enum DataType
        Files
        Directories
        Size
    End Enum
    Private mType As DataType
    Public Property Type As DataType
        Get
            Return mType
        End Get
        Set(ByVal value As DataType)
            ' Assigning the value already held returns early, so no change event is raised.
            If mType = value Then Exit Property

            mType = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Type"))
        End Set
    End Property

    Private mCopied As Long
    Public Property Copied As Long
        Get
            Return mCopied
        End Get
        Set(ByVal value As Long)
            If mCopied = value Then Exit Property

            mCopied = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Copied"))
        End Set
    End Property

    Private mExtras As Long
    Public Property Extras As Long
        Get
            Return mExtras
        End Get
        Set(ByVal value As Long)
            If mExtras = value Then Exit Property

            mExtras = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Extras"))
        End Set
    End Property

    Private mPercent As Double
    Public Property Percent As Double
        Get
            Return mPercent
        End Get
        Set(ByVal value As Double)
            If mPercent = value Then Exit Property
            ' Values above 100 are stored as 100, so setting 130 stores 100.
            If value > 100 Then value = 100

            mPercent = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Percent"))
        End Set
    End Property

    ''' <summary>
    ''' The event is Private but implements the interface event, so listeners subscribe through an
    ''' INotifyPropertyChanged reference.
    ''' </summary>
    Private Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
End Class
