''' <summary>What a menu-group filter picks out: the data type of the groups.</summary>
Public Class MenuGroupInfo
    Public DataType As MenuGroupControl.MenuGroupType
End Class
