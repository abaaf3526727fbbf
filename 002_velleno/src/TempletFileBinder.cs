using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// Binds only the types that the template files (.templet: a TempletPack, or the older dictionary of forms and
    /// their fields) and the data backups (.schema: a BackupPack or the older list of DataBackup; .data: a DataTable)
    /// hold: the model's types, enums and primitives, the collections the model uses, DataTable and what these carry.
    /// Any other type throws SerializationException before an object of it is made, and the caller refuses the file as invalid.
    /// </summary>
    public sealed class TempletFileBinder : SerializationBinder
    {
        // StringCollection keeps an ArrayList; a DataTable writes the Version of its format.
        static readonly HashSet<Type> Types = new HashSet<Type> { typeof(object), typeof(string), typeof(decimal), typeof(DateTime), typeof(TimeSpan), typeof(Version), typeof(ArrayList), typeof(StringCollection), typeof(DataTable) };

        // The generic collections of the model and the comparers a Dictionary keeps (the comparers are not public).
        static readonly HashSet<string> Generics = new HashSet<string> { "System.Collections.Generic.List`1", "System.Collections.Generic.Dictionary`2", "System.Collections.Generic.KeyValuePair`2", "System.Nullable`1",
            "System.Collections.Generic.ObjectEqualityComparer`1", "System.Collections.Generic.GenericEqualityComparer`1", "System.Collections.Generic.EnumEqualityComparer`1", "System.Collections.Generic.NullableEqualityComparer`1" };

        public override Type BindToType(string assemblyName, string typeName)
        {
            Type type = Type.GetType(typeName + ", " + assemblyName, false);
            if (type == null || !IsAllowed(type)) throw new SerializationException("不允许的类型：" + typeName);
            return type;
        }

        static bool IsAllowed(Type type)
        {
            if (type.IsArray) return IsAllowed(type.GetElementType());
            if (type.IsGenericType)
                return (type.Assembly == typeof(Templet).Assembly || type.Assembly == typeof(object).Assembly && Generics.Contains(type.GetGenericTypeDefinition().FullName))
                    && type.GetGenericArguments().All(IsAllowed);
            return type.IsPrimitive || type.IsEnum || type.Assembly == typeof(Templet).Assembly || Types.Contains(type);
        }
    }
}
