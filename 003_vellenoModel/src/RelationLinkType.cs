/*
 * Distinguishes one-to-many from one-to-one relations, stored as a byte.
 */
namespace velleno.Model
{
    /// <summary>
    /// 关系的类型
    /// </summary>
    public enum RelationLinkType : byte
    {
        OneToMany = 0,
        OneToOne = 1,
    }
}
