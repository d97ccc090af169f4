/*
 * Tests how GroupHandler builds, nests and breaks up groups of IGroupable items, checking each
 * item's Group, a group's ParentGroup and member order through ToArray. Each test makes fresh
 * items, groups them through the static GroupObjects, and then asserts what the tree looks like,
 * sometimes after an Ungroup.
 */
using GroupHandler;
using Xunit;
using GH = GroupHandler.GroupHandler;

namespace CSharp.Tests;

public class GroupHandlerTests
{
    /// <summary>
    /// Minimal IGroupable; Group starts null, which the tests treat as ungrouped.
    /// </summary>
    private class Item : IGroupable
    {
        public Group Group { get; set; }
    }

    [Fact]
    public void GroupObjectsGroupsUngroupedObjects()
    {
        Item a = new(), b = new();

        Group g = GH.GroupObjects(new object[] { a, b });

        Assert.Same(g, a.Group);
        Assert.Same(g, b.Group);
        // Members stay in the order they were handed in.
        Assert.Equal(new object[] { a, b }, g.ToArray());
    }

    [Fact]
    public void GroupObjectsRefusesObjectsAlreadyInOneGroup()
    {
        Item a = new(), b = new();
        GH.GroupObjects(new object[] { a, b });

        // Grouping the same members again gives null instead of a second group.
        Assert.Null(GH.GroupObjects(new object[] { a, b }));
    }

    [Fact]
    public void GroupingAGroupedObjectNestsItsHighestGroup()
    {
        Item a = new(), b = new(), c = new();
        Group inner = GH.GroupObjects(new object[] { a, b });

        // Because a already sits in inner, inner joins outer in a's place and c joins directly,
        // giving [inner, c].
        Group outer = GH.GroupObjects(new object[] { a, c });

        Assert.Same(outer, inner.ParentGroup);
        Assert.Equal(new object[] { inner, c }, outer.ToArray());
        // a.Group is still inner; climbing parents ends at outer.
        Assert.Same(outer, GH.GetHighestParentGroup(a.Group));
    }

    /// <summary>
    /// The program hands in every member of the picked groups. A group over a group that
    /// holds another group joins each top group once, so no group becomes its own parent and a
    /// look-up of a top group always ends.
    /// </summary>
    [Fact]
    public void GroupingTwoLevelsOfGroupsJoinsEachTopGroupOnce()
    {
        Item a = new(), b = new(), c = new(), d = new();
        GH.GroupObjects(new object[] { a, b });
        Group middle = GH.GroupObjects(new object[] { a, b, c });

        // a, b and c all lead up to middle, so middle joins once and d joins directly.
        Group outer = GH.GroupObjects(new object[] { a, b, c, d });

        Assert.Null(outer.ParentGroup);
        Assert.Equal(new object[] { middle, d }, outer.ToArray());
        GH.Ungroup(outer);
        // With outer gone, middle is top again, so the climb from c ends there.
        Assert.Same(middle, GH.GetHighestParentGroup(c.Group));
    }

    [Fact]
    public void UngroupMovesMembersUpOneLevel()
    {
        Item a = new(), b = new(), c = new();
        Group inner = GH.GroupObjects(new object[] { a, b });
        Group outer = GH.GroupObjects(new object[] { a, c });

        GH.Ungroup(outer);

        // Ungrouping outer frees c and leaves inner parentless.
        Assert.Null(c.Group);
        Assert.Null(inner.ParentGroup);
        Assert.Same(inner, GH.GetHighestParentGroup(a.Group));
    }

    [Fact]
    public void UngroupingANestedGroupMovesItsMembersIntoTheParent()
    {
        Item a = new(), b = new(), c = new();
        Group inner = GH.GroupObjects(new object[] { a, b });
        Group outer = GH.GroupObjects(new object[] { a, c });

        GH.Ungroup(inner);

        Assert.Same(outer, a.Group);
        // Inner's members are appended after outer's remaining c, and inner itself is dropped.
        Assert.Equal(new object[] { c, a, b }, outer.ToArray());
        Assert.Equal(new object[] { c, a, b }, GH.GetGroupObjects(b.Group).ToArray());
    }
}
