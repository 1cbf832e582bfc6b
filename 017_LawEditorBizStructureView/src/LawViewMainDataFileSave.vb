' Writes an object graph to a file with BinaryFormatter and reads it back, reporting success as a
' Boolean. Open attaches SavedTypeBinder, so each type named in the file is resolved and checked
' before it is created.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Public Class LawViewMainDataFileSave

    Public Shared Function Save(sSavePath As String, LawViewHwpDataObj As Object) As Boolean

        Dim stream As Stream = Nothing
        Dim binary As New BinaryFormatter()

        Try

            ' FileMode.Create makes a new file or truncates an existing one. On any exception the
            ' method returns False after Finally has closed the stream.
            stream = File.Open(sSavePath, FileMode.Create)
            binary.Serialize(stream, LawViewHwpDataObj)

        Catch ex As Exception
            Return False
        Finally
            If stream IsNot Nothing Then
                '保存の時ファイルをクローズする
                stream.Close()
            End If

            binary = Nothing

        End Try

        Return True
    End Function

    Public Shared Function Open(sOpenPath As String, ByRef LawViewHwpDataObj As Object) As Boolean

        ' A missing file reports False; an empty file reports True and leaves LawViewHwpDataObj as
        ' the caller passed it.
        If File.Exists(sOpenPath) = False Then
            Return False
        End If
        ' File.Open sits outside the Try, so an exception from opening the file reaches the caller
        ' instead of returning False.
        Dim stream As Stream = File.Open(sOpenPath, FileMode.Open, FileAccess.Read)

        Try
            Dim binary As New BinaryFormatter()
            binary.Binder = New SavedTypeBinder()

            If stream.Length = 0 Then
                Return True
            End If
            stream.Position() = 0

            LawViewHwpDataObj = binary.Deserialize(stream)

        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Return False
        Finally
            stream.Close()
            stream.Dispose()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Binds only the types that Save writes: the program's own classes and enums, and the
    ''' strings, numbers, lists, dictionaries and data sets that hold them. Any other type in
    ''' the file stops the read.
    ''' </summary>
    Private Class SavedTypeBinder
        Inherits SerializationBinder

        ''' <summary>
        ''' The open generic comparer types are listed because a saved Dictionary carries its
        ''' comparer along with its entries.
        ''' </summary>
        Private Shared ReadOnly FrameworkTypes As Type() = {GetType(String), GetType(Decimal), GetType(DateTime), GetType(Version), GetType(Text.StringBuilder),
            GetType(List(Of )), GetType(Dictionary(Of ,)), GetType(KeyValuePair(Of ,)), GetType(DataSet), GetType(DataTable),
            Type.GetType("System.Collections.Generic.EnumEqualityComparer`1"), Type.GetType("System.Collections.Generic.GenericEqualityComparer`1"),
            Type.GetType("System.Collections.Generic.ObjectEqualityComparer`1")}

        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            ' The name is resolved exactly as written in the file; an unresolvable name or a type
            ' IsSaved rejects throws, which ends Deserialize.
            Dim savedType As Type = Type.GetType(typeName & ", " & assemblyName)
            If savedType Is Nothing OrElse Not IsSaved(savedType) Then
                Throw New SerializationException("The file holds a type that is not saved here: " & typeName)
            End If
            Return savedType
        End Function

        Private Shared Function IsSaved(savedType As Type) As Boolean
            ' Checks recursively: Dictionary(Of String, List(Of Integer)) passes because
            ' Dictionary`2 and List`1 are listed, String is listed and Integer is primitive. An
            ' array is judged by its element type.
            If savedType.IsArray Then Return IsSaved(savedType.GetElementType())
            If savedType.IsGenericType AndAlso Not savedType.IsGenericTypeDefinition Then
                Return IsSaved(savedType.GetGenericTypeDefinition()) AndAlso savedType.GetGenericArguments().All(AddressOf IsSaved)
            End If
            Return savedType.IsPrimitive OrElse savedType.IsEnum OrElse FrameworkTypes.Contains(savedType) _
                OrElse savedType.Assembly.GetName().Name.StartsWith("LawEditor")
        End Function
    End Class

End Class
