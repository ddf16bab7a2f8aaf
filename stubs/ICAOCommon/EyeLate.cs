// Late-bound access to the host's Eye (TriSpectives-style) shape objects, the way the VB add-in
// reaches them (see shared DESIGN.md "Eye view"): Components(type).Item(i), Variable(id).Value,
// Page.Shape, SystemID. Calls go through the VB runtime's late binder (the same one the add-in's
// Option Strict Off code uses). Eye enum values (triHistory, triX, ...) are looked up BY NAME in
// the enum types of the host stand-in (IronCADCOMInterop.Eye*), so their numbers do not matter here.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Microsoft.VisualBasic.CompilerServices;

namespace ICAOCommon
{
    internal static class EyeLate
    {
        private static readonly Dictionary<string, Type> s_enumTypes = new Dictionary<string, Type>();

        /// <summary>obj.name(args) / obj.name, late-bound.</summary>
        public static object Get(object obj, string name, params object[] args)
        {
            if (obj == null) throw new ArgumentNullException(nameof(obj));
            return NewLateBinding.LateGet(obj, null, name, args ?? new object[0], null, null, null);
        }

        /// <summary>obj.name(args), called for its effect.</summary>
        public static void Call(object obj, string name, params object[] args)
        {
            NewLateBinding.LateCall(obj, null, name, args ?? new object[0], null, null, null, true);
        }

        /// <summary>Get that answers null instead of throwing.</summary>
        public static object TryGet(object obj, string name, params object[] args)
        {
            if (obj == null) return null;
            try { return Get(obj, name, args); }
            catch (Exception) { return null; }
        }

        /// <summary>True when the object's type (or one of its interfaces) has a public member of that name (any case).</summary>
        public static bool HasMember(object obj, string name)
        {
            if (obj == null) return false;
            Type t = obj.GetType();
            const BindingFlags flags = BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase;
            if (t.GetMember(name, flags).Length > 0) return true;
            return t.GetInterfaces().Any(i => i.GetMember(name, flags).Length > 0);
        }

        /// <summary>
        /// Value of the Eye enum enumName.member (e.g. "EyeShapeComponentTypes", "triHistory"),
        /// taken from the enum type of that name in the object's assembly or any loaded assembly.
        /// </summary>
        public static object EyeEnum(object owner, string enumName, string member)
        {
            Type t = FindEnum(owner, enumName);
            if (t == null)
                throw new InvalidOperationException("ICAOCommon: enum " + enumName + " not found among the loaded assemblies");
            return Enum.Parse(t, member, true);
        }

        private static Type FindEnum(object owner, string enumName)
        {
            lock (s_enumTypes)
            {
                if (s_enumTypes.TryGetValue(enumName, out Type cached)) return cached;
                Type found = null;
                var assemblies = new List<Assembly>();
                if (owner != null) assemblies.Add(owner.GetType().Assembly);
                assemblies.AddRange(AppDomain.CurrentDomain.GetAssemblies());
                foreach (Assembly a in assemblies)
                {
                    Type[] types;
                    try { types = a.GetTypes(); }
                    catch (ReflectionTypeLoadException e) { types = e.Types.Where(x => x != null).ToArray(); }
                    catch (Exception) { continue; }
                    found = types.FirstOrDefault(x => x.IsEnum && x.Name == enumName &&
                                                      (x.Namespace ?? "").EndsWith("IronCADCOMInterop", StringComparison.Ordinal))
                            ?? types.FirstOrDefault(x => x.IsEnum && x.Name == enumName);
                    if (found != null) break;
                }
                if (found != null) s_enumTypes[enumName] = found;
                return found;
            }
        }

        /// <summary>shape.Components(EyeShapeComponentTypes.type)</summary>
        public static object Components(object shape, string type) =>
            Get(shape, "Components", EyeEnum(shape, "EyeShapeComponentTypes", type));

        /// <summary>Number of items in a collection object (Count).</summary>
        public static int Count(object collection) => Convert.ToInt32(Get(collection, "Count"));

        /// <summary>collection.Item(i), 1-based as in the Eye model.</summary>
        public static object Item(object collection, int index) => Get(collection, "Item", index);

        /// <summary>First component of that type, or null when the shape has none.</summary>
        public static object FirstComponent(object shape, string type)
        {
            object comps = Components(shape, type);
            if (comps == null || Count(comps) < 1) return null;
            return Item(comps, 1);
        }

        /// <summary>component.Variable(enumName.member).Value as a double.</summary>
        public static double VariableValue(object component, string enumName, string member)
        {
            object var = Get(component, "Variable", EyeEnum(component, enumName, member));
            object val = Get(var, "Value");
            return val == null ? 0.0 : Convert.ToDouble(val, System.Globalization.CultureInfo.InvariantCulture);
        }
    }
}
