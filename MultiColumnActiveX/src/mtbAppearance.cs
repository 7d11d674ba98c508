/*
 * Lists flat and 3D appearance values, with a fixed GUID for COM.
 */
using System.Runtime.InteropServices;

namespace MultiColumnActiveX;

[Guid("D41A0EA7-A554-4897-B4D9-D4540D1FBB37")]
public enum mtbAppearance
{
    mtbFlat = 0,
    mtb3D = 1,
}
