''' <summary>
''' Has no members. It can still be created through its implicit constructor but cannot be
''' inherited.
''' </summary>
Public NotInheritable Class EmptyHelper

End Class
