/*
 * Checks that Clone copies an object graph with cycles so that each copied child points back at
 * the copied parent, not the original; two children that share one parent make the back-references
 * the copy must rebuild.
 */
using System.Collections.Generic;
using CYSADEX.Core.CrossPlatform.Extensions;
using Xunit;

namespace CYSADEX.Tests.Common
{
    public class CloneableExtensionTests
    {
        public class Parent
        {
            public List<Child> Children { get; set; } = new List<Child>();
        }

        public class Child
        {
            public Parent Parent { get; set; }
        }

        [Fact]
        public void Clone_ChildrenThatPointBackToTheirParent_PointAtTheParentsCopy()
        {
            var parent = new Parent();
            parent.Children.Add(new Child { Parent = parent });
            parent.Children.Add(new Child { Parent = parent });

            var copy = parent.Clone();

            Assert.NotSame(parent, copy);
            // Passes only if every child in the copy refers to the copy itself, so a copy that
            // kept the original parent would fail here.
            Assert.All(copy.Children, child => Assert.Same(copy, child.Parent));
        }
    }
}
