''' <summary>
''' Shared registry of definition files. Setting SystemFileDirectory reads the files matching
''' "*.sa?" into SaDefineArray and SaNameArray, two parallel arrays that hold each name at the same
''' index as its definition. CurrentSaName and CurrentSaDefine select one entry through that index
''' and keep each other in step, and the detector and trace-mode lists read from the selected
''' definition. The private constructor leaves only the shared members usable.
''' </summary>
Public Class SaContUtil
    Public Shared ReadOnly Property AssemblyVersion() As Version
        Get
            ' This is the version of the assembly that holds this code; its Build number is the
            ' ceiling for a definition's Version.
            Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        End Get
    End Property

    Private Shared _systemFileDirectory As String
    Public Shared Property SystemFileDirectory() As String
        Get
            Return _systemFileDirectory
        End Get
        Set(ByVal value As String)
            _systemFileDirectory = value
            ' A failure while listing the folder or loading any definition file leaves no
            ' definitions, so nothing of the previous folder is taken as this one's.
            Try
                Dim saDefPathArray As String() = System.IO.Directory.GetFiles(value, "*.sa?")
                ' Only definitions that were read (they have a Name) and whose Version does not
                ' exceed this assembly's build number are kept.
                SaDefineArray = Array.FindAll(Of ClassSaDefine)(
                    Array.ConvertAll(Of String, ClassSaDefine)(saDefPathArray,
                    Function(filePath As String) New ClassSaDefine(filePath)),
                    Function(saDef As ClassSaDefine) saDef.Name IsNot Nothing AndAlso saDef.Version <= AssemblyVersion.Build)
                ' The names are built from the filtered array, so they line up index by index with
                ' SaDefineArray, which both Current setters rely on.
                SaNameArray = Array.ConvertAll(Of ClassSaDefine, String)(SaDefineArray,
                    Function(saDef As ClassSaDefine) saDef.Name)
            Catch ex As Exception
                SaDefineArray = New ClassSaDefine() {}
                SaNameArray = New String() {}
            End Try
        End Set
    End Property

    Private Shared _saDefineArray As ClassSaDefine()
    Public Shared Property SaDefineArray() As ClassSaDefine()
        Get
            ' The getters never return Nothing, because an array that was never loaded reads as
            ' empty.
            If _saDefineArray Is Nothing Then _saDefineArray = New ClassSaDefine() {}
            Return _saDefineArray
        End Get
        Private Set(ByVal value As ClassSaDefine())
            _saDefineArray = value
        End Set
    End Property

    Private Shared _saNameArray As String()
    Public Shared Property SaNameArray() As String()
        Get
            If _saNameArray Is Nothing Then _saNameArray = New String() {}
            Return _saNameArray
        End Get
        Private Set(ByVal value As String())
            _saNameArray = value
        End Set
    End Property

    Private Shared _currentSaName As String
    Public Shared Property CurrentSaName() As String
        Get
            Return _currentSaName
        End Get
        Set(ByVal value As String)
            ' An unknown name is ignored and the previous selection stays; with duplicate names
            ' the first one wins. A reload does not clear the selection, so it can still hold a
            ' definition from the earlier folder.
            Dim indx As Integer = Array.IndexOf(Of String)(SaNameArray, value)
            If 0 <= indx Then _currentSaName = SaNameArray(indx) : _currentSaDefine = SaDefineArray(indx)
        End Set
    End Property

    Private Shared _currentSaDefine As ClassSaDefine
    Public Shared Property CurrentSaDefine() As ClassSaDefine
        Get
            Return _currentSaDefine
        End Get
        Set(ByVal value As ClassSaDefine)
            ' Only a definition that IndexOf finds in the loaded array is taken, and any other
            ' value is ignored.
            Dim indx As Integer = Array.IndexOf(Of ClassSaDefine)(SaDefineArray, value)
            If 0 <= indx Then _currentSaDefine = SaDefineArray(indx) : _currentSaName = SaNameArray(indx)
        End Set
    End Property

    Public Shared ReadOnly Property CurrentSaDetectors() As String()
        Get
            ' Returns an empty array when nothing has been selected yet.
            If CurrentSaDefine IsNot Nothing Then
                Return CurrentSaDefine.Det
            Else
                Return New String() {}
            End If
        End Get
    End Property

    Public Shared ReadOnly Property CurrentSaTraceModes() As String()
        Get
            If CurrentSaDefine IsNot Nothing Then
                Return CurrentSaDefine.TrcMode
            Else
                Return New String() {}
            End If
        End Get
    End Property

    Private Sub New()
    End Sub

    Public Shared Function GetSaNames(ByVal directoryPath As String) As String()
        ' Each call rereads the folder and replaces both arrays before returning.
        SystemFileDirectory = directoryPath
        Return SaNameArray
    End Function

    Public Shared Function GetSaDefines(ByVal directoryPath As String) As ClassSaDefine()
        SystemFileDirectory = directoryPath
        Return SaDefineArray
    End Function

End Class
