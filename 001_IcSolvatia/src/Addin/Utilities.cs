/*
 * Collects and edits elements of an open CAD scene through the ICApiIronCAD interop for an add-in.
 * The selection-based collectors read the selection manager and fall back to the scene when
 * nothing is selected. The two list-building walkers append to a list the caller passes in, and
 * both drop an element whose internally linked twin is already in that list. Custom properties are
 * read and written by name through GetCustomParameter and SetCustomParameter, which most other
 * helpers build on. Pattern updating runs from CallRecursiveUpdatePatterns into UpdatePattern,
 * which measures the host part with GetSizeBox and ends in SetSuppressFirstAndLast; the rest
 * renames features with OKENOT markers and cleans names, folders and tool strings.
 */
namespace IcSolvatia.Addin
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Runtime.InteropServices;
    using System.Text.RegularExpressions;
    using System.Windows.Forms;
    using interop.ICApiIronCAD;
    using IcSolvatia.Addin;
    using IcSolvatia.Addin.Configuration;
    using OKEQuery;
    using static OKEQuery.OKEQuery;

    /// <summary>
    /// Every member is static and the class has no fields, so no state survives between calls; the
    /// only shared state is the element list a caller hands to the recursive walkers.
    /// </summary>
    public sealed class Utilities
    {
        /// <summary>
        /// Get selected element list.
        /// </summary>
        /// <param name="izSceneDoc">IZSceneDoc interface.</param>
        /// <param name="includeAssembly">If true include assembly element.</param>
        /// <returns>List of <see cref="IZElement" />.</returns>
        internal static List<IZElement> GetSelectedElementList(IZSceneDoc izSceneDoc, bool includeAssembly)
        {
            // A null selection manager skips collection entirely, so the method then returns null
            // rather than an empty list.
            IZSelectionMgr izSelectionMgr = izSceneDoc.SelectionMgr;
            List<IZElement> izElementList = new List<IZElement>();
            if (izSelectionMgr != null)
            {
                object[] izSelectedElements = (object[])izSelectionMgr.GetSelectedElements();
                // An empty selection switches to the whole scene: GetElementList walks every
                // unsuppressed assembly, part and sheet-metal part in depth-first order.
                if (izSelectedElements.Length == 0)
                {
                    izElementList = GetElementList(izSceneDoc);
                }
                else
                {
                    for (int selectedElementIndex = 0; selectedElementIndex < izSelectedElements.Length; selectedElementIndex++)
                    {
                        IZElement izElement = (IZElement)izSelectedElements[selectedElementIndex];
                        izElementList.Add(izElement);
                        // Selected assemblies are expanded only when includeAssembly is true;
                        // their unsuppressed descendant assemblies and parts are appended after
                        // the assembly itself, so a parent precedes its children in the result.
                        if (izElement.Type == eZElementType.Z_ELEMENT_ASSEMBLY & includeAssembly)
                        {
                            CallRecursiveElement(izElement, izElementList);
                        }
                    }
                }
            }

            // Callers receive null instead of an empty list, so they must test for null before
            // using the result.
            if (izElementList.Count > 0)
            {
                return izElementList;
            }

            return null;
        }

        /// <summary>
        /// Get selected element list for HW drill.
        /// </summary>
        /// <param name="izSceneDoc">IZSceneDoc interface.</param>
        /// <returns>List of <see cref="IZElement" />.</returns>
        internal static List<IZElement> GetSelectedElementListForHWDrill(IZSceneDoc izSceneDoc)
        {
            // Like GetElementListForFeatures, and unlike GetSelectedElementList, this method
            // returns an empty list, never null, when nothing qualifies.
            List<IZElement> izElementList = new List<IZElement>();

            IZSelectionMgr izSelectionMgr = izSceneDoc.SelectionMgr;
            if (izSelectionMgr != null)
            {
                object[] izSelectedElements = (object[])izSelectionMgr.GetSelectedElements();
                // isSceneChildren records that the selection was empty; further down it switches
                // the handling of each element from keeping it as selected to searching inside it
                // for HW drill parts.
                bool isSceneChildren = izSelectedElements.Length == 0;
                if (isSceneChildren)
                {
                    izSelectedElements = (object[])izSceneDoc.GetChildElements();
                }

                if (izSelectedElements == null)
                {
                    return izElementList;
                }

                for (int selectedElementIndex = 0; selectedElementIndex < izSelectedElements.Length; selectedElementIndex++)
                {
                    IZElement izElement = (IZElement)izSelectedElements[selectedElementIndex];
                    IZSceneElement izSceneElement = (IZSceneElement)izElement;

                    bool isMaster = false;
                    int linkedElements = 0;
                    // A count of 0 or 1 collapses to 1, so the linked-element scan below runs only
                    // for elements that have two or more internally linked elements.
                    linkedElements = izSceneElement.GetInternallyLinkedElementsCount() > 1 ? izSceneElement.GetInternallyLinkedElementsCount() : 1;
                    if (linkedElements > 1)
                    {
                        // The element is skipped when any other member of its link group is
                        // already in the list, so each link group contributes only the first
                        // member reached. For example, with linked copies A and B selected in that
                        // order, A is added and B is dropped, because B's linked list contains A,
                        // whose Id differs from B's. A null entry ends the scan.
                        foreach (IZElement linkedElement in (object[])izSceneElement.GetInternallyLinkedElements())
                        {
                            if (linkedElement == null)
                            {
                                break;
                            }

                            for (int linkedIndex = 0; linkedIndex < izElementList.Count; linkedIndex++)
                            {
                                if (izElementList[linkedIndex].Id == linkedElement.Id && izElement.Id != linkedElement.Id)
                                {
                                    isMaster = true;
                                    break;
                                }
                            }

                            if (isMaster)
                            {
                                break;
                            }
                        }
                    }

                    if (isMaster)
                    {
                        continue;
                    }

                    // With an empty selection the scene children are searched for HW drill parts.
                    if (isSceneChildren)
                    {
                        // A top-level assembly whose direct parts carry an extrude named with
                        // "hwdrill" is added once; the break after adding it leaves the loop over
                        // the scene children, so later children are not examined.
                        if (izElement.Type == eZElementType.Z_ELEMENT_ASSEMBLY && AssemblyHasPartsWithHWDrill(izElement))
                        {
                            if (izElementList.Find((x) => x.Id == izElement.Id) != null)
                            {
                                continue;
                            }

                            izElementList.Add(izElement);

                            break;
                        }

                        // Other top-level elements are searched recursively; the walker returns at
                        // once for anything that is not an assembly.
                        CallRecursiveElementForHWDrill(izElement, izElementList, 0);
                    }
                    else
                    {
                        // With an explicit selection each element that passes the link check is
                        // kept as selected, without any HW drill test.
                        izElementList.Add(izElement);
                    }
                }
            }

            return izElementList;
        }

        /// <summary>
        /// Get selected element list for drilling.
        /// </summary>
        /// <param name="izSceneDoc">IZSceneDoc interface.</param>
        /// <returns>List of <see cref="IZElement" />.</returns>
        internal static List<IZElement> GetSelectedElementListForDrilling(IZSceneDoc izSceneDoc)
        {
            IZSelectionMgr izSelectionMgr = izSceneDoc.SelectionMgr;
            // izElementListRevealed collects owning assemblies, one per Id and link group;
            // izElementListAll keeps every selected element as the fallback result when none of
            // them resolves to an assembly.
            List<IZElement> izElementListRevealed = new List<IZElement>();
            List<IZElement> izElementListAll = new List<IZElement>();
            if (izSelectionMgr != null)
            {
                object[] izSelectedElements = (object[])izSelectionMgr.GetSelectedElements();
                if (izSelectedElements.Length == 0)
                {
                    izSelectedElements = (object[])izSceneDoc.GetChildElements();
                }
                for (int selectedElementIndex = 0; selectedElementIndex < izSelectedElements.Length; selectedElementIndex++)
                {
                    IZElement izElement = (IZElement)izSelectedElements[selectedElementIndex];
                    izElementListAll.Add(izElement);

                    bool isMaster = false;
                    // A selected part or sheet-metal part is replaced by its parent, so selecting
                    // two parts of the same assembly yields that assembly once. A part whose
                    // parent is not an assembly ends up only in izElementListAll.
                    if (izElement.Type == eZElementType.Z_ELEMENT_PART || izElement.Type == eZElementType.Z_ELEMENT_SHEETMETAL_PART)
                    {
                        IZElement parentElement = izElement.GetParent();
                        izElement = parentElement;
                    }

                    if (izElement.Type == eZElementType.Z_ELEMENT_ASSEMBLY)
                    {
                        IZSceneElement izSceneElement = (IZSceneElement)izElement;
                        if (izSceneElement.GetInternallyLinkedElementsCount() > 1)
                        {
                            foreach (IZElement linkedElement in (object[])izSceneElement.GetInternallyLinkedElements())
                            {
                                for (int linkedIndex = 0; linkedIndex < izElementListRevealed.Count; linkedIndex++)
                                {
                                    // A later member of a link group whose earlier member is
                                    // already revealed is flagged here and not added.
                                    if (izElementListRevealed[linkedIndex].Id == linkedElement.Id && izElement.Id != linkedElement.Id)
                                    {
                                        isMaster = true;
                                        break;
                                    }
                                }

                                if (isMaster)
                                {
                                    break;
                                }
                            }
                        }

                        if (!isMaster)
                        {
                            // The Id check stops the same assembly being added twice when several
                            // of its parts are selected.
                            if (izElementListRevealed.Find((x) => x.Id == izElement.Id) == null)
                            {
                                izElementListRevealed.Add(izElement);
                            }
                        }
                    }
                }
            }

            // The assemblies are returned when any were found, otherwise the raw selection, and
            // null only when there was nothing to iterate.
            if (izElementListRevealed.Count > 0)
            {
                return izElementListRevealed;
            }
            else if (izElementListAll.Count > 0)
            {
                return izElementListAll;
            }

            return null;
        }

        /// <summary>
        /// Get element list.
        /// </summary>
        /// <param name="izSceneDoc">IZSceneDoc interface.</param>
        /// <returns>List of <see cref="IZElement" />.</returns>
        internal static List<IZElement> GetElementList(IZSceneDoc izSceneDoc)
        {
            List<IZElement> izElementList = new List<IZElement>();
            if (izSceneDoc.GetChildrenElementsCount() > 0)
            {
                // The document's top-level children are walked through GetFirstChild and
                // GetNextChild, stopping at the first null.
                for (IZElement izElement = izSceneDoc.GetFirstChild(); izElement != null; izElement = izSceneDoc.GetNextChild())
                {
                    // A suppressed top-level element is skipped together with its whole subtree,
                    // since the recursive call below is never reached for it.
                    if (izElement.GetStateStatus(eZElementState.Z_SUPPRESSED))
                    {
                        continue;
                    }

                    // Only assemblies, parts and sheet-metal parts enter the list; other top-level
                    // types are still passed to CallRecursiveElement, which returns at once for
                    // them.
                    if (izElement.Type == eZElementType.Z_ELEMENT_ASSEMBLY || izElement.Type == eZElementType.Z_ELEMENT_PART || izElement.Type == eZElementType.Z_ELEMENT_SHEETMETAL_PART)
                    {
                        IZSceneElement izSceneElement = (IZSceneElement)izElement;

                        // The same first-member-wins link check as in the other collectors scans
                        // the list built so far, so the order of the scene children decides which
                        // linked copy is kept.
                        bool master = false;
                        if (izSceneElement.GetInternallyLinkedElementsCount() > 1)
                        {
                            foreach (IZElement linkedElement in (object[])izSceneElement.GetInternallyLinkedElements())
                            {
                                if (linkedElement == null)
                                {
                                    break;
                                }

                                for (int linkedIndex = 0; linkedIndex < izElementList.Count; linkedIndex++)
                                {
                                    if (izElementList[linkedIndex].Id == linkedElement.Id && izElement.Id != linkedElement.Id)
                                    {
                                        master = true;
                                        break;
                                    }
                                }

                                if (master)
                                {
                                    break;
                                }
                            }
                        }

                        if (!master)
                        {
                            izElementList.Add(izElement);
                        }
                    }

                    // Descendants are appended after their parent, giving a depth-first pre-order
                    // list; this runs even when the element itself was dropped as a linked copy,
                    // so its children can still enter.
                    CallRecursiveElement(izElement, izElementList);
                }
            }

            return izElementList;
        }

        /// <summary>
        /// Element list for features.
        /// </summary>
        /// <param name="izSceneDoc">IZSceneDoc interface.</param>
        /// <returns>List of <see cref="IZElement" />.</returns>
        internal static List<IZElement> GetElementListForFeatures(IZSceneDoc izSceneDoc)
        {
            List<IZElement> izElementList = new List<IZElement>();

            IZSelectionMgr izSelectionMgr = izSceneDoc.SelectionMgr;
            if (izSelectionMgr != null)
            {
                object[] izSelectedElements = (object[])izSelectionMgr.GetSelectedElements();
                // With no selection only the top-level scene children are tested, and only those
                // of extrude-feature type can qualify.
                if (izSelectedElements.Length == 0)
                {
                    izSelectedElements = (object[])izSceneDoc.GetChildElements();
                }

                if (izSelectedElements == null)
                {
                    return izElementList;
                }

                for (int selectedElementIndex = 0; selectedElementIndex < izSelectedElements.Length; selectedElementIndex++)
                {
                    IZElement izElement = (IZElement)izSelectedElements[selectedElementIndex];

                    bool master = false;
                    // Extrude features are the only type kept; every other selected type is
                    // dropped without notice.
                    if (izElement.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE)
                    {
                        IZSceneElement izSceneElement = (IZSceneElement)izElement;
                        if (izSceneElement.GetInternallyLinkedElementsCount() > 1)
                        {
                            foreach (IZElement linkedElement in (object[])izSceneElement.GetInternallyLinkedElements())
                            {
                                for (int linkedIndex = 0; linkedIndex < izElementList.Count; linkedIndex++)
                                {
                                    if (izElementList[linkedIndex].Id == linkedElement.Id && izElement.Id != linkedElement.Id)
                                    {
                                        master = true;
                                        break;
                                    }
                                }

                                if (master)
                                {
                                    break;
                                }
                            }
                        }

                        if (!master)
                        {
                            // The Id check removes repeats of the same feature within the
                            // selection.
                            if (izElementList.Find((x) => x.Id == izElement.Id) == null)
                            {
                                izElementList.Add(izElement);
                            }
                        }
                    }
                }
            }

            return izElementList;
        }

        /// <summary>
        /// Get custom parameter.
        /// </summary>
        /// <param name="izElement">IZElement interface.</param>
        /// <param name="customDataProperty">Name of the custom property.</param>
        /// <returns>The field value as a string.</returns>
        internal static string GetCustomParameter(IZElement izElement, string customDataProperty)
        {
            // A null element is rejected before any COM call is made.
            if (izElement == null)
            {
                throw new ArgumentNullException(string.Format(CultureInfo.CurrentCulture, "no elementSelected"));
            }

            // Elements whose owning document is not a scene yield an empty string without their
            // properties being read.
            if (izElement.OwningDoc.Type != eZDocType.Z_SCENE)
            {
                return string.Empty;
            }

            try
            {
                // izElement[true] yields the custom property manager; a COMException anywhere in
                // the lookup is turned into an empty string by the catch below.
                IZCustomPropMgr izCustomPropertyMgr = izElement[true];
                if (izCustomPropertyMgr != null && izCustomPropertyMgr.Count > 0)
                {
                    // GetValueByName is reached only when the case-sensitive scan in
                    // GetPropertyIndex found the exact name.
                    int propertyIndex = GetPropertyIndex(izCustomPropertyMgr, customDataProperty);
                    if (propertyIndex != -1)
                    {
                        return izCustomPropertyMgr.GetValueByName(customDataProperty).ToString();
                    }
                }
            }
            catch (COMException)
            {
                return string.Empty;
            }

            // A missing property, an empty manager and a COM failure all give the same empty
            // string, so callers cannot tell an absent property from an empty one.
            return string.Empty;
        }

        /// <summary>
        /// Set custom parameter.
        /// </summary>
        /// <param name="izElement">IZElement interface.</param>
        /// <param name="customDataProperty">Name of the custom property.</param>
        /// <param name="value">Value to put into custom data.</param>
        internal static void SetCustomParameter(IZElement izElement, string customDataProperty, object value)
        {
            if (izElement == null)
            {
                throw new ArgumentException(string.Format(CultureInfo.CurrentCulture, "no elementSelected"));
            }

            // value must not be null because its ToString result is the stored text; for example
            // the integer 12 is stored as "12".
            string propertyValue = value.ToString();
            IZCustomPropMgr izCustomPropertyMgr = izElement[true];
            // An existing property of the same name is removed first and a new one added, so the
            // call replaces the entry rather than adding a second one.
            int propertyIndex = GetPropertyIndex(izCustomPropertyMgr, customDataProperty);

            if (propertyIndex != -1)
            {
                izCustomPropertyMgr.RemoveByName(customDataProperty.ToString());
            }

            // Passing a value whose text is empty therefore clears the property without adding it
            // back.
            if (!string.IsNullOrEmpty(propertyValue))
            {
                izCustomPropertyMgr.AddCustomProp(customDataProperty.ToString(), propertyValue, true);
            }
        }

        /// <summary>
        /// Get property index from custom property manager.
        /// </summary>
        /// <param name="izCustomPropertyMgr">IZCustomPropMgr interface.</param>
        /// <param name="name">Name of the property.</param>
        /// <returns>Property index.</returns>
        internal static int GetPropertyIndex(IZCustomPropMgr izCustomPropertyMgr, string name)
        {
            // The comparison uses string.Equals, which is ordinal and case-sensitive, and the
            // first matching index wins; -1 means no property has exactly that name.
            for (int index = 0; index < izCustomPropertyMgr.Count; index++)
            {
                izCustomPropertyMgr.GetAt(index, out string outName, out object outValue);
                if (outName.Equals(name))
                {
                    return index;
                }
            }

            return -1;
        }

        /// <summary>
        /// Call recursive element.
        /// </summary>
        /// <param name="izElement">IZElement interface.</param>
        /// <param name="izElementList">List of <see cref="IZElement" />.</param>
        internal static void CallRecursiveElement(IZElement izElement, List<IZElement> izElementList)
        {
            if (izElement == null)
            {
                return;
            }

            // Only assemblies, parts and sheet-metal parts are descended into; children of other
            // types are read but neither added nor descended.
            if (izElement.Type != eZElementType.Z_ELEMENT_ASSEMBLY && izElement.Type != eZElementType.Z_ELEMENT_PART && izElement.Type != eZElementType.Z_ELEMENT_SHEETMETAL_PART)
            {
                return;
            }

            if (izElement.GetChildrenCount() > 0)
            {
                int izElementCount = 0;
                object item;

                // Children are read through a ZArray whose Count and Get deliver their results
                // through out parameters.
                ZArray izElementArray = izElement.GetChildrenZArray();
                izElementArray.Count(out izElementCount);
                for (int index = 0; index < izElementCount; index++)
                {
                    izElementArray.Get(index, out item);
                    IZElement izCurrentElement = item as IZElement;
                    // Suppressed children are skipped together with their subtrees.
                    if (izCurrentElement.GetStateStatus(eZElementState.Z_SUPPRESSED))
                    {
                        continue;
                    }

                    if (izCurrentElement.Type == eZElementType.Z_ELEMENT_ASSEMBLY || izCurrentElement.Type == eZElementType.Z_ELEMENT_PART || izCurrentElement.Type == eZElementType.Z_ELEMENT_SHEETMETAL_PART)
                    {
                        IZSceneElement izSceneElement = (IZSceneElement)izCurrentElement;

                        bool master = false;
                        int linkedElements = 0;
                        // The current child is dropped when another member of its link group is
                        // already in the shared list, using the same collapse-to-1 count test as
                        // the collectors.
                        linkedElements = izSceneElement.GetInternallyLinkedElementsCount() > 1 ? izSceneElement.GetInternallyLinkedElementsCount() : 1;
                        if (linkedElements > 1)
                        {
                            foreach (IZElement linkedElement in (object[])izSceneElement.GetInternallyLinkedElements())
                            {
                                if (linkedElement == null)
                                {
                                    break;
                                }

                                for (int linkedIndex = 0; linkedIndex < izElementList.Count; linkedIndex++)
                                {
                                    if (izElementList[linkedIndex].Id == linkedElement.Id && izCurrentElement.Id != linkedElement.Id)
                                    {
                                        master = true;
                                        break;
                                    }
                                }

                                if (master)
                                {
                                    break;
                                }
                            }
                        }

                        if (!master)
                        {
                            izElementList.Add(izCurrentElement);
                        }

                        // Recursion happens whether or not the child was dropped, so a linked
                        // copy's own children are still considered.
                        CallRecursiveElement(izCurrentElement, izElementList);
                    }
                }
            }
        }

        /// <summary>
        /// Call recursive element for HW drill.
        /// </summary>
        /// <param name="izElement">IZElement interface.</param>
        /// <param name="izElementList">List of <see cref="IZElement" />.</param>
        /// <param name="level">Depth level.</param>
        internal static void CallRecursiveElementForHWDrill(IZElement izElement, List<IZElement> izElementList, int level)
        {
            if (izElement == null)
            {
                return;
            }

            // The walker handles assemblies only; parts and all other types return at once.
            if (izElement.Type != eZElementType.Z_ELEMENT_ASSEMBLY)
            {
                return;
            }

            IZSceneElement izSceneElement = (IZSceneElement)izElement;
            bool master = false;
            int linkedElements = 0;
            linkedElements = izSceneElement.GetInternallyLinkedElementsCount() > 1 ? izSceneElement.GetInternallyLinkedElementsCount() : 1;
            // The assembly itself is checked against the link groups already in the list, and a
            // later linked copy stops its whole branch, unlike CallRecursiveElement, which still
            // descends.
            if (linkedElements > 1)
            {
                foreach (IZElement linkedElement in (object[])izSceneElement.GetInternallyLinkedElements())
                {
                    if (linkedElement == null)
                    {
                        break;
                    }

                    for (int linkedIndex = 0; linkedIndex < izElementList.Count; linkedIndex++)
                    {
                        if (izElementList[linkedIndex].Id == linkedElement.Id && izElement.Id != linkedElement.Id)
                        {
                            master = true;
                            break;
                        }
                    }

                    if (master)
                    {
                        break;
                    }
                }
            }

            if (master)
            {
                return;
            }

            if (izElement.GetChildrenCount() > 0)
            {
                int izElementCount = 0;
                object item;

                ZArray izElementArray = izElement.GetChildrenZArray();
                izElementArray.Count(out izElementCount);

                level++;
                for (int index = 0; index < izElementCount; index++)
                {
                    izElementArray.Get(index, out item);
                    IZElement izCurrentElement = item as IZElement;
                    if (izCurrentElement.GetStateStatus(eZElementState.Z_SUPPRESSED))
                    {
                        continue;
                    }

                    // Only child assemblies are examined here; parts are tested through
                    // AssemblyHasPartsWithHWDrill on the assembly that holds them.
                    if (izCurrentElement.Type == eZElementType.Z_ELEMENT_ASSEMBLY)
                    {
                        if (AssemblyHasPartsWithHWDrill(izCurrentElement))
                        {
                            // The climb starts at the child's parent, the assembly being walked,
                            // and stops at the ancestor whose grandparent has type
                            // Z_ELEMENT_UNDEFINED. For a chain U > T > X > A > child, where U has
                            // that type, the loop moves from A to X and stops, so X is added
                            // rather than A or the child.
                            IZElement currentElement = izCurrentElement.GetParent();

                            // When the walked assembly sits directly under an element of undefined
                            // type there is nothing to climb to, and the child is skipped.
                            if (currentElement.GetParent().Type == eZElementType.Z_ELEMENT_UNDEFINED)
                            {
                                continue;
                            }

                            while (currentElement.GetParent().Type != eZElementType.Z_ELEMENT_UNDEFINED)
                            {
                                if (currentElement.GetParent().GetParent().Type == eZElementType.Z_ELEMENT_UNDEFINED)
                                {
                                    break;
                                }

                                currentElement = currentElement.GetParent();
                            }

                            // The first newly added ancestor ends this call through the return, so
                            // the remaining children of this assembly are not examined; an
                            // ancestor already in the list lets the loop carry on.
                            if (izElementList.Find((x) => x.Id == currentElement.Id) == null)
                            {
                                izElementList.Add(currentElement);

                                return;
                            }
                        }
                        else
                        {
                            // Assemblies without such parts are searched one level deeper.
                            CallRecursiveElementForHWDrill(izCurrentElement, izElementList, ++level);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Answers whether an assembly directly holds a part whose own features include an extrude
        /// named with "hwdrill"; both HW drill collectors use it to decide what to add.
        /// </summary>
        internal static bool AssemblyHasPartsWithHWDrill(IZElement izElement)
        {
            bool hasHwDrill = false;
            // Non-assemblies answer false at once.
            if (izElement.Type != eZElementType.Z_ELEMENT_ASSEMBLY)
            {
                return false;
            }

            int izElementCount = 0;
            int izSubElementCount = 0;
            object item;
            IZElement izCurrentElement;
            IZElement izCurrentSubElement;

            // Only two levels are inspected: direct part or sheet-metal part children, and their
            // direct extrude features. A drill inside a nested sub-assembly or on a feature of
            // another type does not count, and suppression is not considered.
            ZArray izElementArray = izElement.GetChildrenZArray();
            izElementArray.Count(out izElementCount);
            for (int index = 0; index < izElementCount; index++)
            {
                izElementArray.Get(index, out item);
                izCurrentElement = item as IZElement;

                if (izCurrentElement.Type == eZElementType.Z_ELEMENT_PART || izCurrentElement.Type == eZElementType.Z_ELEMENT_SHEETMETAL_PART)
                {
                    ZArray izSubElementArray = izCurrentElement.GetChildrenZArray();
                    izSubElementArray.Count(out izSubElementCount);
                    for (int subIndex = 0; subIndex < izSubElementCount; subIndex++)
                    {
                        izSubElementArray.Get(subIndex, out item);
                        izCurrentSubElement = item as IZElement;

                        if (izCurrentSubElement.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE)
                        {
                            // The match is a case-insensitive substring, so features named
                            // "HWDrill_8" or "left hwdrill" both qualify.
                            if (izCurrentSubElement.Name.ToLower().Contains("hwdrill"))
                            {
                                // The first hit ends both loops with true.
                                return hasHwDrill = true;
                            }
                        }
                    }
                }
            }

            return hasHwDrill;
        }

        /// <summary>
        /// Display directority dialog.
        /// </summary>
        /// <param name="title">Title of the dialog box.</param>
        /// <returns>Destinot directory path.</returns>
        internal static string FolderDialogBrowser(string title)
        {
            if (string.IsNullOrEmpty(title))
            {
                title = "Select folder";
            }

            FolderBrowserDialog folderBrowserDialog = new FolderBrowserDialog();
            folderBrowserDialog.Description = title;
            // A cancelled dialog and an empty selected path both give string.Empty, so callers
            // test for empty rather than null.
            if (folderBrowserDialog.ShowDialog() == DialogResult.OK && !string.IsNullOrEmpty(folderBrowserDialog.SelectedPath))
            {
                return folderBrowserDialog.SelectedPath;
            }

            return string.Empty;
        }

        /// <summary>
        /// Strip invalid characters from file name.
        /// </summary>
        /// <param name="elementName">Element name.</param>
        /// <returns>Modified element name with underscore as replacement for invalid characters.</returns>
        internal static string ReplaceInvalidfileCharacters(string elementName)
        {
            // Invalid file-name and invalid path characters go into one escaped character class,
            // and each occurrence is replaced by a single underscore; for example "Panel:1/2"
            // becomes "Panel_1_2".
            string invalidChars = new string(Path.GetInvalidFileNameChars()) + new string(Path.GetInvalidPathChars());
            Regex removeInvalidChars = new Regex(string.Format("[{0}]", Regex.Escape(invalidChars)));
            return removeInvalidChars.Replace(elementName, "_");
        }

        /// <summary>
        /// Process the OKE Id code, parse for placeholders, replace with the appropriate values.
        /// </summary>
        /// <param name="izElement">IZElement interface.</param>
        /// <param name="code">Code data.</param>
        internal static void ProcessOKE_IDCODE(IZElement izElement, string code)
        {
            // The stored code is read first so the new code is appended only when it is not
            // already a substring. For example stored "A1" with code "X" gives "(A1_X)", and a
            // second call with "X" leaves "(A1_X)" unchanged.
            string oke_IdCode = GetCustomParameter(izElement, "OKE_IDCODE");
            if (!oke_IdCode.Contains(code))
            {
                oke_IdCode = "(" + oke_IdCode + "_" + code + ")";
            }

            // The value is written back even when unchanged, which removes and re-adds the
            // property.
            SetCustomParameter(izElement, "OKE_IDCODE", oke_IdCode);
        }

        internal static bool IsJalsarioPanel(IZElement izElement, OKEQuery okeQuery)
        {
            // The element type is queried from okeQuery once per comparison; the result is true
            // only for ManualPanel or ManualProfile.
            if (okeQuery.getJalsarioElementType(izElement) == JalsarioElementType.ManualPanel || okeQuery.getJalsarioElementType(izElement) == JalsarioElementType.ManualProfile)
            {
                return true;
            }

            return false;
        }

        internal static string CreateEdgeCode(IZElement izElement)
        {
            // The four borders map out of numeric order: L1 reads Border2, L2 reads Border4, W1
            // reads Border3 and W2 reads Border1.
            string l1 = GetCustomParameter(izElement, "Border2");
            string l2 = GetCustomParameter(izElement, "Border4");
            string w1 = GetCustomParameter(izElement, "Border3");
            string w2 = GetCustomParameter(izElement, "Border1");

            // Only the exact text "_" marks a border as "--"; any other value puts the label in.
            // For example Border2 "_" with the other three set to "x" gives "EDGES:--L2W1W2".
            l1 = l1.Equals("_") ? "--" : "L1";
            l2 = l2.Equals("_") ? "--" : "L2";
            w1 = w1.Equals("_") ? "--" : "W1";
            w2 = w2.Equals("_") ? "--" : "W2";

            return "EDGES:" + l1 + l2 + w1 + w2;
        }

        internal static IZElement GetMasterLinkedElement(IZElement izElement)
        {
            // An element that is not a scene element, or has no linked elements, is returned
            // unchanged; otherwise the first entry of the linked array is returned, which may be
            // the element itself.
            IZSceneElement izSceneElement = izElement as IZSceneElement;
            if (izSceneElement != null && izSceneElement.GetInternallyLinkedElementsCount() >= 1)
            {
                if (izSceneElement.GetInternallyLinkedElementsCount() >= 1)
                {
                    object[] elements = (object[])izSceneElement.GetInternallyLinkedElements();
                    return (IZElement)elements[0];
                }
            }

            return izElement;
        }

        /// <summary>
        /// Check if the current element has Calronia CNC process data.
        /// </summary>
        /// <param name="izElement">IZElement interface.</param>
        /// <param name="CalroniaProcessId">List of Calronia Process Id.</param>
        /// <returns>Boolean value.</returns>
        internal static bool IsCalroniaCncElement(IZElement izElement, List<int> CalroniaProcessId)
        {
            bool isCalroniaCnc = false;
            {
                // Properties CalroniaProcessId1 to CalroniaProcessId5 are checked; any that
                // matches the list marks the element.
                for (int index = 0; index < 5; index++)
                {
                    string calroniaProcessName = string.Format("CalroniaProcessId{0}", index + 1);
                    calroniaProcessName = GetCustomParameter(izElement, calroniaProcessName);
                    // Values that are not whole numbers are ignored rather than failing the check.
                    if (int.TryParse(calroniaProcessName, out int calroniaProcessNumber))
                    {
                        if (CalroniaProcessId.Contains(calroniaProcessNumber))
                        {
                            isCalroniaCnc = true;
                            break;
                        }
                    }
                }
            }

            // When no process Id matches, a non-empty ictb_Cnc property still marks the element;
            // its content is not parsed.
            if (!isCalroniaCnc)
            {
                if (!string.IsNullOrEmpty(GetCustomParameter(izElement, "ictb_Cnc")))
                {
                    isCalroniaCnc = true;
                }
            }

            return isCalroniaCnc;
        }

        /// <summary>
        /// Sets element features as OKENOT for processing within OKEMA.
        /// </summary>
        /// <param name="izElement">IZElement interface.</param>
        internal static void SetOkeNOTForEdgebanding(IZElement izElement)
        {
            // Only parts and sheet-metal parts are processed; other types return untouched.
            if (izElement == null ||
                (izElement.Type != eZElementType.Z_ELEMENT_PART && izElement.Type != eZElementType.Z_ELEMENT_SHEETMETAL_PART))
            {
                return;
            }

            List<IZElement> changedFeatures = new List<IZElement>();
            if (izElement.GetChildrenCount() > 0)
            {
                // Only direct children are renamed; features inside nested elements are not
                // visited.
                object[] izChildElements = (object[])izElement.GetChildren();
                for (int iChild = 0; iChild < izElement.GetChildrenCount(); iChild++)
                {
                    IZElement childElement = (IZElement)izChildElements[iChild];
                    if (childElement.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE)
                    {
                        // Extrudes are renamed only when they subtract material, while chamfers
                        // and blends are renamed whatever their operation.
                        if (((IZFeature)childElement).OperationType == eZOperationType.Z_SUBTRACT)
                        {
                            // A name already containing "oke" in any case, including an earlier
                            // "OKENOT" prefix, is left alone, so repeated calls do not stack
                            // prefixes. For example "Cut 3" becomes "OKENOT Cut 3" on the first
                            // call and stays so, while "Smoke vent" is never renamed.
                            if (!childElement.Name.ToLower().Contains("oke"))
                            {
                                changedFeatures.Add(childElement);
                                childElement.Name = "OKENOT " + childElement.Name;
                            }
                        }
                    }
                    else if (childElement.Type == eZElementType.Z_ELEMENT_FEATURE_CHAMFER)
                    {
                        if (!childElement.Name.ToLower().Contains("oke"))
                        {
                            changedFeatures.Add(childElement);
                            childElement.Name = "OKENOT " + childElement.Name;
                        }
                    }
                    else if (childElement.Type == eZElementType.Z_ELEMENT_FEATURE_BLEND)
                    {
                        if (!childElement.Name.ToLower().Contains("oke"))
                        {
                            changedFeatures.Add(childElement);
                            childElement.Name = "OKENOT " + childElement.Name;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Modify the Iron Cad features to match the export setup.
        /// </summary>
        /// <param name="izElement">IZElement interface.</param>
        /// <param name="configuration">IcSolvatiaConfiguration object.</param>
        internal static void SetOkeNOTForExport(IZElement izElement, IcSolvatiaConfiguration configuration)
        {
            if (izElement == null ||
                (izElement.Type != eZElementType.Z_ELEMENT_PART && izElement.Type != eZElementType.Z_ELEMENT_SHEETMETAL_PART))
            {
                return;
            }

            List<IZElement> changedFeatures = new List<IZElement>();
            if (izElement.GetChildrenCount() > 0)
            {
                object[] izChildElements = (object[])izElement.GetChildren();
                for (int iChild = 0; iChild < izElement.GetChildrenCount(); iChild++)
                {
                    IZElement childElement = (IZElement)izChildElements[iChild];
                    // Subtracting extrudes get the same "OKENOT " prefix as in
                    // SetOkeNOTForEdgebanding.
                    if (childElement.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE)
                    {
                        if (((IZFeature)childElement).OperationType == eZOperationType.Z_SUBTRACT)
                        {
                            if (!childElement.Name.ToLower().Contains("oke"))
                            {
                                changedFeatures.Add(childElement);
                                childElement.Name = "OKENOT " + childElement.Name;
                            }
                        }
                    }
                    else if (childElement.Type == eZElementType.Z_ELEMENT_FEATURE_CHAMFER)
                    {
                        // When ExportChamfer is set, a chamfer's "okenot" marker is removed and
                        // the whole name is lowercased in the process, so "OKENOT Chamfer1"
                        // becomes "chamfer1". With the flag off the name is left as it is,
                        // prefixed or not.
                        if (configuration.ExportChamfer)
                        {
                            if (childElement.Name.ToLower().Contains("okenot"))
                            {
                                childElement.Name = childElement.Name.ToLower().Replace("okenot", "").Trim();
                            }
                        }
                    }
                    else if (childElement.Type == eZElementType.Z_ELEMENT_FEATURE_BLEND)
                    {
                        // Blends follow the same rule under ExportBlend.
                        if (configuration.ExportBlend)
                        {
                            if (childElement.Name.ToLower().Contains("okenot"))
                            {
                                childElement.Name = childElement.Name.ToLower().Replace("okenot", "").Trim();
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Climbs from the element's parent to the nearest assembly, part or sheet-metal part that
        /// carries a numeric CalroniaProductId.
        /// </summary>
        internal static int GetParentProductId(IZElement izElement)
        {
            // -1 is returned only for a null element; 0 means the climb met an ancestor of another
            // type before finding an Id.
            int izProductId = -1;
            if (izElement != null)
            {
                IZElement parentElement = izElement.GetParent();

                // The walk climbs through assemblies and parts until one has a numeric
                // CalroniaProductId; reaching any other type returns 0.
                while (izProductId == -1)
                {
                    if (parentElement.Type == eZElementType.Z_ELEMENT_ASSEMBLY ||
                    parentElement.Type == eZElementType.Z_ELEMENT_PART ||
                    parentElement.Type == eZElementType.Z_ELEMENT_SHEETMETAL_PART)
                    {
                        // For example, a part inside assembly A without CalroniaProductId, which
                        // sits in assembly B with "42", returns 42.
                        if (int.TryParse(GetCustomParameter(parentElement, "CalroniaProductId"), out izProductId))
                        {
                            return izProductId;
                        }

                        // int.TryParse sets its output to 0 on failure, so the value is put back
                        // to -1 to keep the loop condition true.
                        izProductId = -1;
                        parentElement = parentElement.GetParent();
                    }
                    else
                    {
                        return 0;
                    }
                }
            }

            return izProductId;
        }

        /// <summary>
        /// Climbs the same way as GetParentProductId, but looks for a non-empty ictb_ProductLabel.
        /// </summary>
        internal static string GetParentProductLabel(IZElement izElement)
        {
            string casingLabel = string.Empty;
            string izProductLabel = string.Empty;

            if (izElement != null)
            {
                IZElement parentElement = izElement.GetParent();

                while (string.IsNullOrEmpty(casingLabel))
                {
                    if (parentElement.Type == eZElementType.Z_ELEMENT_ASSEMBLY ||
                    parentElement.Type == eZElementType.Z_ELEMENT_PART ||
                    parentElement.Type == eZElementType.Z_ELEMENT_SHEETMETAL_PART)
                    {
                        // The label is lowercased only for the emptiness test; what is returned is
                        // the Name of the first ancestor carrying the label, not the label itself.
                        casingLabel = GetCustomParameter(parentElement, "ictb_ProductLabel").ToLower();

                        if (!string.IsNullOrEmpty(casingLabel))
                        {
                            izProductLabel = parentElement.Name;
                            return izProductLabel;
                        }

                        // Cleared so the loop condition still holds and the climb moves on to the
                        // next parent.
                        casingLabel = string.Empty;
                        parentElement = parentElement.GetParent();
                    }
                    else
                    {
                        // An ancestor of another type ends the search with an empty string; a null
                        // element also yields empty.
                        return string.Empty;
                    }
                }
            }

            return izProductLabel;
        }

        /// <summary>
        /// Returns length, width and height for a part, or for an extrude's owning part, measured
        /// from the body's bounding box and replaced by a leading extrude's own sizes when it has
        /// one.
        /// </summary>
        internal static double[] GetSizeBox(IZElement izElement)
        {
            // index 0 = Length
            // index 1 = Width
            // index 2 = Height
            double[] izBoundingBox = new double[3];

            // Assemblies get three zeros without being measured.
            if (izElement.Type == eZElementType.Z_ELEMENT_ASSEMBLY)
            {
                return izBoundingBox;
            }

            IZElement izPart = null;

            // For an extrude the owning element is measured instead; it is cast to IZPart, so that
            // owner must be a part.
            if (izElement.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE)
            {
                izPart = izElement.GetParent();
            }
            else
            {
                izPart = izElement;
            }

            IZBody izBody = ((IZPart)izPart).GetBody(true);

            double[] bBox = (double[])izBody.GetBoundingBox();

            // Because of a known bug in the IronCAD API GetBoundingBox we have to be absolutely sure the variable casting contains only double values.
            bBox = new double[6];
            bBox = (double[])izBody.GetBoundingBox();

            // Extents are differences between the upper and lower halves of the six-value box: X
            // from indices 3 and 0, Y from 4 and 1, Z from 5 and 2.
            izBoundingBox[0] = (double)bBox[3] - (double)bBox[0]; // length X
            izBoundingBox[1] = (double)bBox[4] - (double)bBox[1]; // width Y

            if (izBoundingBox[2] == 0)
            {
                izBoundingBox[2] = (double)bBox[5] - (double)bBox[2];
            }

            // When izElement's first child is an extrude, that extrude's Length, Width and Height
            // replace the measured values.
            IZElement curChild01 = izElement.GetFirstChild();
            if (curChild01.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE)
            {
                IZSizeBox extrude = (IZSizeBox)curChild01;
                izBoundingBox[0] = extrude.Length;
                izBoundingBox[1] = extrude.Width;
                izBoundingBox[2] = extrude.Height;

                return izBoundingBox;
            }

            return izBoundingBox;
        }

        /// <summary>
        /// Rebuilds a linear pattern's instance count and spacing from its own name. A name such as
        /// "_L/32/300/20" is read as an axis letter followed by three fields split by '/' or '\';
        /// the axis picks the host part's length, width or height, and the result goes to SetNumber
        /// and SetDistance. Any exception, including a substring error on an unexpected name, ends
        /// in the message box of the catch.
        /// </summary>
        internal static void UpdatePattern(IZElement izElement, IZSceneDoc izSceneDoc)
        {
            try
            {
                if (izElement.Type != eZElementType.Z_ELEMENT_PATTERN)
                {
                    return;
                }

                string sFormat = string.Empty;
                double curX_Distance = 0;
                double curY_Distance = 0;
                double curWidth = 0;
                double curMaxDistance = 0;
                int curHoleQuantity = 0;
                string iName = izElement.Name;
                // The name must start with "_", then L, W or H, then three fields. The first and
                // last are integers with an optional minus; the middle is a number without a
                // leading zero, optionally prefixed by '#' or 'D' and optionally suffixed by 'M'
                // or 'C'. The expression has no end anchor.
                string strNamePattern = @"^_[LWH][\\/](-?)([0-9]{1,})[\\/]((?!0)[0-9]{1,}|(?!0)[0-9]{1,}[M]|(?!0)[0-9]{1,}[C]|[#D](?!0)[0-9]{1,}|[#D](?!0)[0-9]{1,}[M]|[#D](?!0)[0-9]{1,}[C])[\\/](-?)([0-9]{1,})";

                // Text from the first "(" onward is dropped, but only when "(" is not the first
                // character.
                if (iName.IndexOf("(") > 0)
                {
                    iName = iName.Substring(0, iName.IndexOf("(")).Trim();
                }

                IZElement idPanel = izElement.GetParent();

                // Only update if the first letter in the pattern is underscore.
                if (!iName.Substring(0, 1).Equals("_"))
                {
                    return;
                }

                if (!Regex.IsMatch(iName, strNamePattern) && iName.Substring(0, 1).Equals("_"))
                {
                    MessageBox.Show(string.Format(CultureInfo.CurrentCulture, Properties.Resources.InvalidPatternText, iName, idPanel.Name), "Calronia Solvatia", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }

                // An assembly parent is followed through first children until a non-assembly is
                // reached; that element is the panel measured below and must be a part.
                if (idPanel.Type == eZElementType.Z_ELEMENT_ASSEMBLY)
                {
                    while (idPanel.Type == eZElementType.Z_ELEMENT_ASSEMBLY)
                    {
                        idPanel = idPanel.GetFirstChild();
                    }
                }

                // Pattern is not on a part.
                if (idPanel.Type != eZElementType.Z_ELEMENT_PART)
                {
                    MessageBox.Show(string.Format(CultureInfo.CurrentCulture, Properties.Resources.InvalidReferenceElement, idPanel.Name, izElement.Name), "Calronia Solvatia", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }

                if (izElement.Type != eZElementType.Z_ELEMENT_PATTERN)
                {
                    return;
                }

                IZPattern izPattern = (IZPattern)izElement;
                eZPatternParamType izPatternParameterType1 = eZPatternParamType.Z_PPT_LINEAR_NUMBER;
                eZPatternParamType izPatternParameterType2 = eZPatternParamType.Z_PPT_LINEAR_DISTANCE;

                izPattern.GetNumber(izPatternParameterType1);
                izPattern.GetDistance(izPatternParameterType2);

                sFormat = iName.Substring(1, 1);

                // Each separator is looked up as '/' first and as '\' only when no '/' is found;
                // an IndexOf result of -1 becomes 0 after the +1, which is what the "<= 0" tests
                // catch.
                int curIndex = iName.IndexOf("/") + 1;
                if (curIndex <= 0)
                {
                    curIndex = iName.IndexOf("\\") + 1;
                }

                int curIndex2 = iName.IndexOf("/", curIndex + 1);
                if (curIndex2 <= 0)
                {
                    curIndex2 = iName.IndexOf("\\", curIndex + 1);
                }

                // For "_L/32/300/20" the first field gives curWidth 32; a field that fails to
                // parse leaves 0.
                double.TryParse(iName.Substring(curIndex, curIndex2 - curIndex), out curWidth);

                curIndex = iName.IndexOf("/", curIndex2) + 1;
                if (curIndex <= 0)
                {
                    curIndex = iName.IndexOf("\\", curIndex2) + 1;
                }

                curIndex2 = iName.IndexOf("/", curIndex + 1);

                if (curIndex2 <= 0)
                {
                    curIndex2 = iName.IndexOf("\\", curIndex + 1);
                }

                // The middle field, "300" in the example, becomes max_Distance; its suffix and
                // prefix letters are peeled off below.
                string max_Distance = iName.Substring(curIndex, curIndex2 - curIndex);

                bool curGenerateStart = false;
                // A trailing "C" sets curGenerateStart and a trailing "M" sets curGenerateEnd; the
                // name pattern allows at most one of them.
                if (max_Distance.Substring(max_Distance.Length - 1, 1).Equals("C"))
                {
                    max_Distance = max_Distance.Substring(0, max_Distance.Length - 1);
                    curGenerateStart = true;
                }

                bool curGenerateEnd = false;
                if (max_Distance.Substring(max_Distance.Length - 1, 1).Equals("M"))
                {
                    max_Distance = max_Distance.Substring(0, max_Distance.Length - 1);
                    curGenerateEnd = true;
                }

                // A "#" prefix gives a hole count and a "D" prefix a fixed step. In the "#" case
                // the else branch below also tries "#5" as a double, which fails and leaves
                // curMaxDistance at 0.
                if (max_Distance.Substring(0, 1).Equals("#"))
                {
                    int.TryParse(max_Distance.Substring(1, max_Distance.Length - 1), out curHoleQuantity);
                }

                if (max_Distance.Substring(0, 1).Equals("D"))
                {
                    double.TryParse(max_Distance.Substring(1, max_Distance.Length - 1), out curX_Distance);
                }
                else
                {
                    double.TryParse(max_Distance, out curMaxDistance);
                }

                // The last field runs to the end of the trimmed name, so "20" becomes
                // curY_Distance.
                curIndex = curIndex2 + 1;
                curIndex2 = iName.Length;

                double.TryParse(iName.Substring(curIndex, curIndex2 - curIndex), out curY_Distance);

                // GetSizeBox measures the panel; sFormat then picks index 0 or 1, and any letter
                // other than L or W falls through to height.
                double[] sizeBox = GetSizeBox(idPanel);

                double panelSize = 0;

                // {Length (L)}
                if (sFormat.Equals("L"))
                {
                    panelSize = sizeBox[0];
                }

                // {Width (W)}
                else if (sFormat.Equals("W"))
                {
                    panelSize = sizeBox[1];
                }

                // {Height (H)}
                else
                {
                    panelSize = sizeBox[2];
                }

                ZArray sMasterShapes = izPattern.MasterShapesZArray;

                sMasterShapes.Count(out int izpatternElementCount);

                object item;

                // Pattern has no child elements abort update.
                if (izpatternElementCount == 0)
                {
                    MessageBox.Show(string.Format(CultureInfo.CurrentCulture, Properties.Resources.UnknownError, "Empty pattern on: [" + idPanel.Name + "/" + iName + "]"), "Calronia Solvatia", MessageBoxButtons.OK, MessageBoxIcon.Hand);

                    return;
                }

                // Only the last entry of the master shapes is unsuppressed for the update, with
                // its previous state kept in suppressed.
                sMasterShapes.Get(izpatternElementCount - 1, out item);

                IZElement izCurrentSubElement = item as IZElement;

                bool suppressed = izCurrentSubElement.GetStateStatus(eZElementState.Z_SUPPRESSED);
                izCurrentSubElement.SetSuppressState(false);

                // maxSide is the usable run: the panel size less the middle and last fields, both
                // divided by 1000. With a panel length of 1.0 and "_L/32/300/20", maxSide is 1.0 -
                // (0.3 + 0.02) = 0.68.
                double maxSide = panelSize - ((curMaxDistance / 1000) + (curY_Distance / 1000));

                // Spacing mode counts how many steps of the first field fit. In the example
                // floor(0.68 / 0.032) = 21, the spacing is 0.68 / 21 ≈ 0.0324 and the pattern gets
                // 22 instances; a "C" suffix raises the count to 23 before dividing.
                if (curHoleQuantity == 0 && curX_Distance == 0)
                {
                    int quantity = (int)Math.Floor(maxSide / (curWidth / 1000));

                    // If first or last side must be generated, increase quantity
                    if (curGenerateStart)
                    {
                        quantity += 2;
                    }

                    // Raising a zero or negative count to 1 keeps the division below away from
                    // zero.
                    if (quantity <= 0)
                    {
                        quantity = 1;
                    }

                    // Space between both sides
                    double tSpace = (maxSide / quantity);

                    // If first or last side must be generated, restore quantity
                    if (curGenerateEnd)
                    {
                        // With "_L/32/300M/20" the spacing stays 0.68 / 21, but one instance fewer
                        // is set, 21 instead of 22.
                        quantity--;
                    }

                    izPattern.SetNumber(izPatternParameterType1, quantity + 1);
                    izPattern.SetDistance(izPatternParameterType2, tSpace);
                }
                else if (curHoleQuantity == 0 && curX_Distance > 0)
                {
                    // Calculate quantity
                    int quantity = (int)Math.Floor(maxSide / (curX_Distance / 1000));

                    // Fixed-step mode uses the D value as the step. With "_W/32/D64/0" on a width
                    // of 0.6, curMaxDistance stays 0, so maxSide is 0.6, floor(0.6 / 0.064) = 9,
                    // and the pattern gets 10 instances 0.064 apart, or 9 with an "M" suffix.
                    if (quantity <= 0)
                    {
                        quantity = 1;
                    }

                    // Space between both sides
                    double tSpace = (curX_Distance / 1000);

                    // If first or last side must be generated, restore quantity
                    if (curGenerateEnd)
                    {
                        quantity--;
                    }

                    izPattern.SetNumber(izPatternParameterType1, quantity + 1);
                    izPattern.SetDistance(izPatternParameterType2, tSpace);
                }
                else
                {
                    // If first or last side must be generated, increase quantity
                    if (curGenerateStart)
                    {
                        // Count mode splits the run into count - 1 equal gaps. With "_H/32/#5/10"
                        // on a height of 0.51, maxSide is 0.5 and 5 instances sit 0.125 apart;
                        // with "#5C" the count becomes 7 and the gap 0.5 / 6.
                        curHoleQuantity += 2;
                    }

                    // Space between both sides
                    double space = maxSide / (curHoleQuantity - 1);

                    // If first or last side must be generated, restore quantity
                    if (curGenerateEnd)
                    {
                        // With "#5M" the gap stays 0.5 / 4 = 0.125, but only 4 instances are set.
                        curHoleQuantity -= 1;
                    }

                    izPattern.SetNumber(izPatternParameterType1, curHoleQuantity);
                    izPattern.SetDistance(izPatternParameterType2, space);
                }

                // Update geometry from element
                izElement.SetDirtyFlag(eZDirtyFlag.Z_DIRTY_GEOMETRY);

                // Restore suppress state
                izCurrentSubElement.SetSuppressState(suppressed);

                // curGenerateStart is passed as the suppression flag, so a "C" pattern ends with
                // each master shape and each master's last slave suppressed, and any other pattern
                // has all of them unsuppressed.
                SetSuppressFirstAndLast(izPattern, izSceneDoc, curGenerateStart);
            }
            catch (Exception ex)
            {
                // A failure ends the update with the exception text in a message box; changes made
                // before it, such as the unsuppressed master shape, are not undone.
                MessageBox.Show(ex.Message);
            }
        }

        internal static void ClearExportDirectory(string outputDirectory)
        {
            try
            {
                // A missing folder is left alone without any message.
                if (Directory.Exists(outputDirectory))
                {
                    DirectoryInfo directory = new DirectoryInfo(outputDirectory);

                    foreach (FileInfo file in directory.GetFiles())
                    {
                        file.Delete();
                    }

                    // Subfolders are emptied one level deep and then removed; DirectoryInfo.Delete
                    // without arguments throws when a subfolder still holds folders of its own,
                    // and that exception lands in the warning below with earlier deletions kept.
                    foreach (DirectoryInfo subDirectory in directory.GetDirectories())
                    {
                        foreach (FileInfo file in subDirectory.GetFiles())
                        {
                            file.Delete();
                        }

                        subDirectory.Delete();
                    }
                }
            }
            catch (System.Exception ex)
            {
                // Any failure, such as a locked file, stops the clearing and shows the warning;
                // files deleted before it stay deleted.
                MessageBox.Show(string.Format(Properties.Resources.CannotDeleteFile, ex.Message), "Clear Export Directory", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Sets suppression on a pattern's instances after a scene update: for every master shape,
        /// the last slave and the master take the given state and every other slave is
        /// unsuppressed.
        /// </summary>
        internal static void SetSuppressFirstAndLast(IZPattern izPattern, IZSceneDoc izSceneDoc, bool suppressed)
        {
            // The scene is updated first so the slave lists reflect the count UpdatePattern has
            // just set on the pattern.
            izSceneDoc.Update();

            ZArray sMasterShapes = izPattern.MasterShapesZArray;
            object item;

            sMasterShapes.Count(out int izElementCount);

            for (int index = 0; index < izElementCount; index++)
            {
                sMasterShapes.Get(index, out item);

                IZElement izCurrentSubElement = item as IZElement;

                ZArray sSlaves = (ZArray)izPattern.GetSlavesForGivenMasterZArray(izCurrentSubElement);

                sSlaves.Count(out int sCont);

                for (int j = 0; j < sCont; j++)
                {
                    sSlaves.Get(j, out item);
                    IZElement izCurElement = item as IZElement;

                    if (izCurElement != null)
                    {
                        // Per master, only the last slave takes the requested state and all
                        // earlier slaves are unsuppressed, so a pattern renamed away from a "C"
                        // form shows every instance again.
                        if (j == sCont - 1)
                        {
                            izCurElement.SetSuppressState(suppressed);
                        }
                        else
                        {
                            izCurElement.SetSuppressState(false);
                        }
                    }
                }

                // Each master then takes the same state, which replaces the state UpdatePattern
                // restored on the last master just before calling this method.
                izCurrentSubElement.SetSuppressState(suppressed);
            }
        }

        /// <summary>
        /// Recursively calls this method and updates all patterns found.
        /// </summary>
        /// <param name="izElement">IZElement interface.</param>
        /// <param name="izSceneDoc">IZSceneDoc interface.</param>
        internal static void CallRecursiveUpdatePatterns(IZElement izElement, IZSceneDoc izSceneDoc)
        {
            if (izElement == null)
            {
                return;
            }

            // Sheet-metal parts are not descended into here, unlike in CallRecursiveElement.
            if (izElement.Type != eZElementType.Z_ELEMENT_ASSEMBLY && izElement.Type != eZElementType.Z_ELEMENT_PART)
            {
                return;
            }

            List<IZElement> izPatternList = new List<IZElement>();

            if (izElement.GetChildrenCount() > 0)
            {
                int izElementCount = 0;
                object item;

                ZArray izElementArray = izElement.GetChildrenZArray();
                izElementArray.Count(out izElementCount);
                for (int index = 0; index < izElementCount; index++)
                {
                    izElementArray.Get(index, out item);
                    IZElement izCurrentSubElement = item as IZElement;

                    // A COMException while reading a child's type ends the scan of this element's
                    // children; patterns collected so far are still updated below.
                    try
                    {
                        if (izCurrentSubElement.Type == eZElementType.Z_ELEMENT_PATTERN)
                        {
                            izPatternList.Add(izCurrentSubElement);
                        }
                    }
                    catch (COMException)
                    {
                        //// catch the exception and just break with what it found
                        break;
                    }

                    // Nested assemblies and parts are processed during the scan, so deeper
                    // patterns are updated before the patterns at this level.
                    if (izCurrentSubElement.Type == eZElementType.Z_ELEMENT_ASSEMBLY || izCurrentSubElement.Type == eZElementType.Z_ELEMENT_PART)
                    {
                        CallRecursiveUpdatePatterns(izCurrentSubElement, izSceneDoc);
                    }
                }

                for (int index = 0; index < izPatternList.Count; index++)
                {
                    // Suppressed patterns are left unchanged.
                    if (!izPatternList[index].GetStateStatus(eZElementState.Z_SUPPRESSED))
                    {
                        UpdatePattern(izPatternList[index], izSceneDoc);
                    }
                }
            }
        }

        internal static string StripInvalidMprCharactersFileName(string fileName, string replaceChar)
        {
            // Null or empty input returns null, not an empty string.
            if (string.IsNullOrEmpty(fileName))
            {
                return null;
            }

            // Each listed character is replaced in turn by replaceChar; with "_" the name
            // "A-1.(2)" becomes "A_1__2_".
            char[] invalidMprChars = "<>()[]{}-.+=!@#$%^~".ToCharArray();

            foreach (char invalidChar in invalidMprChars)
            {
                fileName = fileName.Replace(invalidChar.ToString(), replaceChar);
            }

            return fileName;
        }

        /// <summary>
        /// Gets the list of IZElements that have cnc process data.
        /// </summary>
        /// <param name="izSceneDoc">IZSceneDoc interface.</param>
        /// <param name="CalroniaProcessIdc">List of Calronia Process Ids.</param>
        /// <returns>List of IZElements.</returns>
        internal static List<IZElement> CreateGetCncSequneceNumberList(IZSceneDoc izSceneDoc, List<int> CalroniaProcessIdc)
        {
            List<IZElement> izSeqNumberList = new List<IZElement>();
            // The whole scene is scanned through GetElementList, whatever is selected, and matches
            // keep the order of that list.
            List<IZElement> izElementList = GetElementList(izSceneDoc);

            for (int izElementIndex = 0; izElementIndex < izElementList.Count; izElementIndex++)
            {
                if (IsCalroniaCncElement(izElementList[izElementIndex], CalroniaProcessIdc))
                {
                    izSeqNumberList.Add(izElementList[izElementIndex]);
                }
            }

            return izSeqNumberList;
        }

        internal static string GetCadToolFromElementName(string elementName)
        {
            // NAME [#1 | CadTool]
            string cadTool = string.Empty;

            // Everything after the first '|' is returned trimmed, so "Hole [#1 | T12]" yields
            // "T12]" with the closing bracket kept; a name without '|' yields an empty string.
            // Lowercasing has no effect on the '|' test.
            if (elementName.ToLower().Contains("|"))
            {
                cadTool = elementName.Substring(elementName.IndexOf("|") + 1, elementName.Length - elementName.IndexOf("|") - 1).Trim();
            }

            return cadTool;
        }

        internal static string GetCadToolFromComboList(string cadToolListItem)
        {
            // NAME [#1 - CadTool - PostProcess - Executable]
            int posStart = cadToolListItem.IndexOf("]") + 2;

            // posStart skips the first ']' and the one character after it, and secondPart is the
            // text from there to the end.
            string secondPart = cadToolListItem.Substring(posStart, cadToolListItem.Length - posStart);

            int posSecodend = secondPart.IndexOf(" -");

            // The text up to the first " -" after posStart is returned; for "[#1] T12 - PP -
            // run.exe" posStart is 5, " -" sits 3 characters into secondPart, and the result is
            // "T12". Without " -" the length is -1 and Substring throws.
            return cadToolListItem.Substring(posStart, posSecodend);
        }
    }
}
