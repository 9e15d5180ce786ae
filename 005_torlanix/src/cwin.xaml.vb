''' <summary>
''' Holds an integer id, a name and a checked flag for one list entry, so a bound checkbox can
''' reflect and change its selection. Only the IsChecked setter raises PropertyChanged, and it does
''' so on every assignment, even when the value is unchanged. Changes to Id or Name raise no
''' notification, so bindings do not pick them up automatically.
''' </summary>
Friend Class CheckedListItem
    Implements System.ComponentModel.INotifyPropertyChanged

    Sub New()
    End Sub

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Private _bIsChecked As Boolean
    Private m_Id As Integer
    Private m_Name As String

    Public Property Id() As Integer
        Get
            Return m_Id
        End Get
        Set(ByVal value As Integer)
            m_Id = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public Property IsChecked() As Boolean
        Get
            Return _bIsChecked
        End Get
        Set(ByVal value As Boolean)
            _bIsChecked = value
            OnPropertyChanged("IsChecked")
        End Set
    End Property

    Protected Sub OnPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(name))
    End Sub
End Class
