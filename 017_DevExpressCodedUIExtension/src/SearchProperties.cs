/*
 * Turns a Coded UI AndCondition into five named search properties: Name, ClassName,
 * HierarchyLevel, Instance and ParentsCount. Each one takes its value and its equal-or-not flag
 * from the matching property condition. Conditions of any other kind or property name are ignored,
 * and HierarchyLevel defaults to 1 when no condition sets it.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension {
    public struct SearchProperties {
        internal SearchProperty Name, ClassName, HierarchyLevel, Instance, ParentsCount;
        public SearchProperties(AndCondition properties) {
            // A struct constructor must assign every field before it returns, so the defaults are
            // set before the early return on a null argument.
            Name = ClassName = Instance = HierarchyLevel = ParentsCount = new SearchProperty();
            if(properties == null) return;
            // Only PropertyCondition entries inside this AndCondition are examined, and nested
            // conditions are not searched. If the same property appears twice, the later condition
            // overwrites the earlier one.
            foreach(IQueryCondition condition in properties.Conditions) {
                if(condition is PropertyCondition) {
                    PropertyCondition props = condition as PropertyCondition;
                    // Values are read with 'as string', so a value that is not a string yields a
                    // null value. The third argument is true only for the EqualTo operator.
                    if(props.PropertyName == UITestControl.PropertyNames.Name)
                        Name = new SearchProperty(props.PropertyName, props.Value as string, props.PropertyOperator == PropertyConditionOperator.EqualTo);
                    else if(props.PropertyName == UITestControl.PropertyNames.ClassName)
                        ClassName = new SearchProperty(props.PropertyName, props.Value as string, props.PropertyOperator == PropertyConditionOperator.EqualTo);
                    else if(props.PropertyName == "HierarchyLevel")
                        HierarchyLevel = new SearchProperty(props.PropertyName, props.Value as string, props.PropertyOperator == PropertyConditionOperator.EqualTo);
                    else if(props.PropertyName == UITestControl.PropertyNames.Instance)
                        Instance = new SearchProperty(props.PropertyName, props.Value as string, props.PropertyOperator == PropertyConditionOperator.EqualTo);
                    else if(props.PropertyName == "ParentCount")
                        ParentsCount = new SearchProperty(props.PropertyName, props.Value as string, props.PropertyOperator == PropertyConditionOperator.EqualTo);
                }
            }
            // HierarchyLevel is defaulted to 1 only when its value is still null, whether because
            // no condition set it or because that condition's value was not a string.
            if(HierarchyLevel.Value == null)
                HierarchyLevel.ValueAsInt = 1;
        }
    }
}
