Imports System.ComponentModel

''' <summary>
''' Converts between enum members and the texts of their Description attributes by reflection, and
''' offers In for testing a value against a list. GetValueFromDescription throws when T is not an
''' enum or no text matches. GetDescription instead returns Nothing when T is not an enum, and falls
''' back to ToString when there is no description.
''' </summary>
Public Module EnumUtils
    Public Function GetValueFromDescription(Of T)(description As String) As T
        Dim type As Type = GetType(T)
        If Not type.IsEnum Then
            Throw New InvalidOperationException()
        End If

        For Each field In type.GetFields()
            Dim attribute = TryCast(System.Attribute.GetCustomAttribute(field, GetType(DescriptionAttribute)), DescriptionAttribute)
            ' A member with a description matches only on that text, not on its name; a member
            ' without one matches on its name.
            If attribute IsNot Nothing Then
                If attribute.Description = description Then
                    Return DirectCast(field.GetValue(Nothing), T)
                End If
            Else
                If field.Name = description Then
                    Return DirectCast(field.GetValue(Nothing), T)
                End If
            End If
        Next

        Throw New ArgumentException("Not found.", "description")
    End Function

    Public Function [In](Of T)(value As T, ParamArray values() As T) As Boolean
        Return values.Contains(value)
    End Function

    <Runtime.CompilerServices.Extension()>
    Public Function GetDescription(Of T)(enumValue As T) As String
        Dim enumType As Type = GetType(T)

        If Not enumType.IsEnum Then
            Return Nothing
        End If

        ' A number with no named member gives no field, so its plain ToString result is returned.
        Dim field As Reflection.FieldInfo = enumType.GetField(enumValue.ToString())

        If field Is Nothing Then
            Return enumValue.ToString()
        End If

        Dim attributes As Object() = field.GetCustomAttributes(GetType(DescriptionAttribute), False)

        If attributes.Length > 0 Then
            Dim descriptionAttr As DescriptionAttribute = CType(attributes(0), DescriptionAttribute)
            Return descriptionAttr.Description
        Else
            Return enumValue.ToString()
        End If

    End Function

End Module
