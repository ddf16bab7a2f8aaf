// Stand-in for ICAOCommon.SceneUtils (maker's helper library, not available here): navigation and
// deletion in the host's Eye scene (shapes reached late-bound).
// Scene structure used: the page's root shape is page.Shape (SystemID 0); a shape's children are
// the Shapes of its History components (features of a part, and the members of the scene root or
// of an assembly) and of its Group components (members of a group/assembly).
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace ICAOCommon
{
    public class SceneUtils
    {
        private static readonly string[] s_childComponentTypes = { "triHistory", "triGroup" };

        /// <summary>
        /// The shape that holds <paramref name="shape"/> (its assembly, group or the page's root
        /// shape), or Nothing for the root shape / a shape not in a scene. Found by walking the
        /// page's shape tree; when that fails the shape's own Parent / GetParent is asked.
        /// </summary>
        public object GetShapeParent(object shape)
        {
            if (shape == null) return null;
            object root = GetRootShape(shape);
            if (root != null)
            {
                if (ReferenceEquals(root, shape)) return null;
                object found = FindParent(root, shape, new HashSet<object>(ReferenceComparer.Instance));
                if (found != null) return found;
            }
            foreach (string name in new[] { "Parent", "ParentShape", "GetParent" })
            {
                if (!EyeLate.HasMember(shape, name)) continue;
                object p = EyeLate.TryGet(shape, name);
                if (p != null && !ReferenceEquals(p, shape)) return p;
            }
            return root;
        }

        /// <summary>The shape's (first) History component, which holds its child shapes/features (Shapes(type).Add).</summary>
        public object GetShapeHistory(object shape)
        {
            if (shape == null) return null;
            return EyeLate.FirstComponent(shape, "triHistory");
        }

        /// <summary>
        /// Removes the shape from the scene: its own Delete, else removal from the Shapes
        /// collection of the parent's History/Group component that holds it. True when done.
        /// </summary>
        public bool DeleteShape(object shape)
        {
            if (shape == null) return false;
            foreach (string name in new[] { "Delete", "DeleteShape", "Remove" })
            {
                if (!EyeLate.HasMember(shape, name)) continue;
                try { EyeLate.Call(shape, name); return true; }
                catch (Exception) { }
            }
            object parent = GetShapeParent(shape);
            if (parent == null) return false;
            foreach (object shapes in ChildCollections(parent))
            {
                if (IndexOf(shapes, shape) < 1) continue;
                foreach (string name in new[] { "Remove", "Delete", "RemoveShape", "DeleteShape" })
                {
                    if (!EyeLate.HasMember(shapes, name)) continue;
                    try { EyeLate.Call(shapes, name, shape); return true; }
                    catch (Exception) { }
                    try { EyeLate.Call(shapes, name, IndexOf(shapes, shape)); return true; }
                    catch (Exception) { }
                }
            }
            return false;
        }

        // ---------------------------------------------------------------- helpers

        /// <summary>shape.Page.Shape (the page's root shape), or null.</summary>
        private static object GetRootShape(object shape)
        {
            object page = EyeLate.TryGet(shape, "Page");
            if (page == null)
            {
                object app = EyeLate.TryGet(shape, "Application");
                page = EyeLate.TryGet(app, "ActivePage");
            }
            return EyeLate.TryGet(page, "Shape");
        }

        private static object FindParent(object node, object target, HashSet<object> visited)
        {
            if (node == null || !visited.Add(node)) return null;
            var children = new List<object>();
            foreach (object shapes in ChildCollections(node))
            {
                int n;
                try { n = EyeLate.Count(shapes); } catch (Exception) { continue; }
                for (int i = 1; i <= n; i++)
                {
                    object child = EyeLate.TryGet(shapes, "Item", i);
                    if (child == null) continue;
                    if (ReferenceEquals(child, target)) return node;
                    children.Add(child);
                }
            }
            foreach (object child in children)
            {
                object found = FindParent(child, target, visited);
                if (found != null) return found;
            }
            return null;
        }

        /// <summary>The Shapes collections of every History and Group component of the shape.</summary>
        private static IEnumerable<object> ChildCollections(object shape)
        {
            var result = new List<object>();
            foreach (string type in s_childComponentTypes)
            {
                object comps;
                try { comps = EyeLate.Components(shape, type); } catch (Exception) { continue; }
                if (comps == null) continue;
                int n;
                try { n = EyeLate.Count(comps); } catch (Exception) { continue; }
                for (int i = 1; i <= n; i++)
                {
                    object comp = EyeLate.TryGet(comps, "Item", i);
                    object shapes = EyeLate.TryGet(comp, "Shapes");
                    if (shapes != null) result.Add(shapes);
                }
            }
            return result;
        }

        private static int IndexOf(object shapes, object shape)
        {
            int n;
            try { n = EyeLate.Count(shapes); } catch (Exception) { return 0; }
            for (int i = 1; i <= n; i++)
                if (ReferenceEquals(EyeLate.TryGet(shapes, "Item", i), shape)) return i;
            return 0;
        }

        private sealed class ReferenceComparer : IEqualityComparer<object>
        {
            public static readonly ReferenceComparer Instance = new ReferenceComparer();
            public new bool Equals(object a, object b) => ReferenceEquals(a, b);
            public int GetHashCode(object o) => RuntimeHelpers.GetHashCode(o);
        }
    }
}
