/*
 * Groups a Templet with its Relation to another entity, the key field that identifies that entity
 * and the foreign-key field that points to it.
 */
namespace velleno.Model
{
    /// <summary>
    /// 在模板和引用模板字段之间提供额外的关系信息
    /// </summary>
    public struct TempletRelationKey
    {
        /// <summary>
        /// The templet that these relation details belong to.
        /// </summary>
        public Templet Templet;
        /// <summary>
        /// 该实体包含一个或多个指向对应实体的字段
        /// </summary>
        public Relation Relation;
        /// <summary>
        /// 为对应实体提供确定唯一实体能力的字段
        /// </summary>
        public Field KeyField;
        /// <summary>
        /// 指向对应实体的字段（外键）
        /// </summary>
        public Field ForiKeyField;

        public TempletRelationKey(Templet t, Relation r, Field key, Field foriKey)
        {
            Templet = t;
            Relation = r;
            KeyField = key;
            ForiKeyField = foriKey;
        }
    }
}
