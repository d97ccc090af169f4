using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Configuration;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.Devices;
using System.Collections;
using System.Runtime.InteropServices;
using System.Xml.Serialization;



namespace GroupHandler
{
	[StandardModule]
	public sealed class GroupHandler
	{
		public static Group GroupObjects(object[] Objects)
		{
			//was there already grouping among those objects?
			Group is_in_group = null;
			int Information1 = Information.UBound(Objects, 1);
			for (int i = 0; i <= Information1; i++)
			{
				IGroupable Groupable = (IGroupable)Objects[i];
				if (i == 0)
					is_in_group = (Group)RuntimeHelpers.GetObjectValue(Groupable.Group);
				else if ((Group)RuntimeHelpers.GetObjectValue(Groupable.Group) != is_in_group)
					is_in_group = null;
			}

			if (is_in_group != null)
				return null;


			Group g = new Group();
			foreach (IGroupable o in Objects)
			{
				if (o.Group == null)
				{
					o.Group = g;
					g.Add(o);
				}
				else
				{
					Group o_parent = GetHighestParentGroup(o.Group);
					if (o_parent != g)
					{
						o_parent.ParentGroup = g;
						g.Add(o_parent);
					}
				}
			}

			return g;
		}
		public static Group GroupObjects(ArrayList Objects)
		{
			return GroupObjects(Objects.ToArray());
		}

		public static void Ungroup(Group Group)
		{
			//note the object in the group array list are only 1st level.
			//have to move them all into the top group
			if (Group.ParentGroup != null)
				Group.ParentGroup.Remove(Group);
			foreach (IGroupable o in Group)
			{
				o.Group = o.Group.ParentGroup;
				if (o.Group != null)
					o.Group.Add(o);
			}
		}

		public static bool UngroupAll(object[] Objects)
		{
			//ungroups all the given objects
			//note this dows not ungroup the groups recursively (my decision)
			bool bWasInGroup = false;
			foreach (IGroupable o in Objects)
			{
				if (o.Group != null)
					bWasInGroup = true;

				o.Group = null;
			}

			return bWasInGroup;
		}
		public static bool UngroupAll(ArrayList Objects)
		{
			return UngroupAll(Objects.ToArray());
		}
		public static bool UngroupAll(Group Group)
		{
			return UngroupAll(Group.ToArray());
		}


		public static Group GetHighestParentGroup(Group Group)
		{
			//ignore top level in this case
			if (Group == null)
				return null;
			Group findTopParent = Group;
			while (findTopParent.ParentGroup != null)
				findTopParent = findTopParent.ParentGroup;
			return findTopParent;
		}

		public static ArrayList GetGroupObjects(Group Group, bool UseHighestParentGroup = true)
		{
			//this returns the array of objects. it does not return the group objects
			//does it recursively. if there
			//is another group nested inside, it is recursived, getting the internal
			//group objects until all are collected. the group objects
			//are NOT passed back. This is so the function can be called
			//recursively and not add the nested groups

			//options: you can specify whether to use the highest parent group (and its entire complement of objects) or just its children

			//find top group
			Group processingGroup;
            if (UseHighestParentGroup)
                processingGroup = GetHighestParentGroup(Group);
            else
                processingGroup = Group;

            ArrayList aList = new ArrayList();
			foreach (IGroupable o in processingGroup)
			{
				if (o is Group)
					aList.AddRange(GetGroupObjects((Group)o, false));
				else
				{
					aList.Add(o);
				}
			}

			return aList;
		}


		public static ArrayList GetGroupObjects(ArrayList Objects, [Optional][DefaultParameterValue(0)] ref int GroupCountReturn)
		{
			//returns *objects* within group objects

			//retrieve the top-level
			//find the total group objects
			ArrayList aList = new ArrayList();

			foreach (IGroupable o in Objects)
			{
				//get all the objects not in groups. the grouped ojects will be added subsequently
				if (o.Group == null)
					aList.Add(o);
			}

			//will be recursive and take care of nested objects
			ArrayList aGroups = GetDistinctGroups(Objects);

			foreach (Group g in aGroups)
				//use the highest parent group
				aList.AddRange(GetGroupObjects(g, true));

			GroupCountReturn = aGroups.Count;
			return aList;
		}

		public static ArrayList GetDistinctGroups(ArrayList Objects)
		{
			ArrayList aList = new ArrayList();
			foreach (IGroupable o in Objects)
			{
				Group g = GetHighestParentGroup(o.Group);
				bool bNewGroup = g != null && !aList.Contains(g);

				if (bNewGroup)
					aList.Add(g);
			}

			return aList;
		}


		//组群克隆
		public static ArrayList CloneGrouping(ArrayList SourceObjects, ArrayList ClonedObjects, bool MakeSerializableMode = false)
		{
			//returns the new grouping
			//but ALSO fixes the cloned object grouping!!!
			//you don't need to do anything
			ArrayList aList = SourceObjects;
			ArrayList processedGroups = null;
			ArrayList CurrentGroups = GetAllGroups(aList, ref processedGroups);
			ArrayList NewGroups = new ArrayList();
			foreach (Group g in CurrentGroups)
			{
				//we can fit in additional groups (like parent groups that are currently groups)
				Group addGroup = new Group();
				NewGroups.Add(addGroup);
			}

			ArrayList TempRemoveTheseAfter = new ArrayList();

			for (int ig = 0; ig <= CurrentGroups.Count - 1; ig++)
			{
				Group sourceGroup = (Group)CurrentGroups[ig];
				Group cloneGroup = (Group)NewGroups[ig];

				if (sourceGroup.ParentGroup != null)
				{
					//make the group we're handling part of the other group

					if (!MakeSerializableMode)
					{
						cloneGroup.ParentGroup = (Group)NewGroups[CurrentGroups.IndexOf(sourceGroup.ParentGroup)];
					}
					else
					{
						//we remove because we have to make another pass through
						TempRemoveTheseAfter.Add(cloneGroup);
					}
				}

				for (int i = 0; i <= sourceGroup.Count - 1; i++)
				{
					if (!(sourceGroup[i] is Group))
					{
						if (!MakeSerializableMode)
						{
							cloneGroup.Add(RuntimeHelpers.GetObjectValue(ClonedObjects[SourceObjects.IndexOf(RuntimeHelpers.GetObjectValue(sourceGroup[i]))]));
						}
						else
						{
							//they allow us to add a group to the group that's not a group! (a non-group object)
							//that's why we made the renumbering here so it wouldn't get confused
							cloneGroup.Add(SourceObjects.IndexOf(RuntimeHelpers.GetObjectValue(sourceGroup[i])));
						}
					}
					else
					{
						cloneGroup.Add(RuntimeHelpers.GetObjectValue(NewGroups[CurrentGroups.IndexOf(RuntimeHelpers.GetObjectValue(sourceGroup[i]))]));
					}
				}
			}

			if (!MakeSerializableMode)
			{
				int i = 0;
				int ii = SourceObjects.Count - 1;
				for (i = 0; i <= ii; i++)
				{
					if (((IGroupable)SourceObjects[i]).Group != null)
						((IGroupable)ClonedObjects[i]).Group = (Group)NewGroups[CurrentGroups.IndexOf(((IGroupable)SourceObjects[i]).Group)];
				}
			}
			else
			{
				foreach (Group cloneGroup in TempRemoveTheseAfter)
					NewGroups.Remove(cloneGroup);
			}
			return NewGroups;
		}

		private static ArrayList GetAllGroups(ArrayList Objects, [Optional][DefaultParameterValue(null)] ref ArrayList ProcessedGroups)
		{
			//find the total number of groups, including sub-groups some ungrouped groups may be inside groups
			//we populate this using recursion

			//ByRef(ProcessedGroups) is to avoid recursion loops and to access all in one call

			if (ProcessedGroups == null)
				ProcessedGroups = new ArrayList();

			foreach (IGroupable o in Objects)
			{
				if (o.Group != null)
				{
					if (!ProcessedGroups.Contains(o.Group))
					{
						ProcessedGroups.Add(o.Group);
					}

					if (o.Group.ParentGroup != null && !ProcessedGroups.Contains(o.Group.ParentGroup))
						GetAllGroups(o.Group.ParentGroup, ref ProcessedGroups);
				}
			}

			return ProcessedGroups;
		}

		[return: XmlElement(ElementName = "ObjectIndex", Type = typeof(int))]
		public static ArrayList GetSerializableGroupData(ArrayList Objects)
		{
			//index numbering based an the ordering in Objects. (we clone it first so objects aren't deleted)
			//serialize it

			return CloneGrouping(Objects, null, true);
		}

		public static XMLSerializableGroupData GetXMLSerializableGroupData(ArrayList Objects)
		{
			//index numbering based an the ordering in Objects. (we clone it first so objects aren't deleted)
			//serialize it

			ArrayList aList = Objects;
			ArrayList processedGroups = null;
			ArrayList CurrentGroups = GetAllGroups(aList, ref processedGroups);
			XMLSerializableGroupData NewGroupData = new XMLSerializableGroupData();

			foreach (Group g in CurrentGroups)
			{
				//we can fit in additional groups (like parent groups that are currently groups)
				NewGroupData.Objects.Add(new XMLSerializableGroupData());
			}

			ArrayList TempRemoveTheseAfter = new ArrayList();

			for (int ig = 0; ig <= CurrentGroups.Count - 1; ig++)
			{
				Group sourceGroup = (Group)CurrentGroups[ig];
				XMLSerializableGroupData cloneGroupData = new XMLSerializableGroupData();
				cloneGroupData = (XMLSerializableGroupData)NewGroupData.Objects[ig];

				if (sourceGroup.ParentGroup != null)
				{
					//make the group we're handling part of the other group

					TempRemoveTheseAfter.Add(cloneGroupData);
				}

				for (int i = 0; i <= sourceGroup.Count - 1; i++)
				{
					if (!(sourceGroup[i] is Group))
					{
						cloneGroupData.Objects.Add(Objects.IndexOf(RuntimeHelpers.GetObjectValue(sourceGroup[i])));
					}
					else
					{
						cloneGroupData.Objects.Add(RuntimeHelpers.GetObjectValue(NewGroupData.Objects[CurrentGroups.IndexOf(RuntimeHelpers.GetObjectValue(sourceGroup[i]))]));
					}
				}
			}


			foreach (XMLSerializableGroupData cloneGroup in TempRemoveTheseAfter)
				NewGroupData.Objects.Remove(cloneGroup);


			return NewGroupData;
		}

		public static void SetGroupingFromSerializableGroupData(ArrayList Objects, ArrayList SerializableGroupData, Group ParentGroup = null)
		{
			//restore actual objects from serialized data (replaces the index numbering

			for (int i = 0; i <= SerializableGroupData.Count - 1; i++)
			{
				object o = RuntimeHelpers.GetObjectValue(SerializableGroupData[i]);
				if (o is int)
				{
					//its a regular object
					int iTemp = Conversions.ToInteger(o);
					o = RuntimeHelpers.GetObjectValue(Objects[iTemp]);
					SerializableGroupData[i] = RuntimeHelpers.GetObjectValue(o);
				}
				else
				{
					if (o is Group)
					{
						//its a group
						SetGroupingFromSerializableGroupData(Objects, (ArrayList)o, (Group)o);
					}
				}
				((IGroupable)o).Group = ParentGroup;
			}
		}
		public static void SetGroupingFromXMLSerializableGroupData(ArrayList Objects, XMLSerializableGroupData XMLSerializableGroupData, Group ParentGroup = null)
		{
			//restore actual objects from serialized data (replaces the index numbering

			for (int i = 0; i <= XMLSerializableGroupData.Objects.Count - 1; i++)
			{
				object o = RuntimeHelpers.GetObjectValue(XMLSerializableGroupData.Objects[i]);
				Group myGroup = null;

				if (o is int)
				{
					//its a regular object
					int iTemp = Conversions.ToInteger(o);
					o = RuntimeHelpers.GetObjectValue(Objects[iTemp]);
				}
				else if (o is XMLSerializableGroupData)
				{
					//its a group
					myGroup = new Group();
					SetGroupingFromXMLSerializableGroupData(Objects, (XMLSerializableGroupData)o, myGroup);
				}

				if (myGroup != null)
					o = myGroup;

				((IGroupable)o).Group = ParentGroup;

				if (ParentGroup != null)
					ParentGroup.Add(RuntimeHelpers.GetObjectValue(o));
			}
		}


		[XmlRoot(ElementName = "Grouping")]
		public class XMLSerializableGroupData
		{
			[XmlElement(ElementName = "Group", Type = typeof(XMLSerializableGroupData))]
			[XmlElement(ElementName = "ObjectIndex", Type = typeof(int))]
			public ArrayList Objects;
			public XMLSerializableGroupData()
			{
				Objects = new ArrayList();
			}
		}

		public static void CheckGroupingIntegrity(ArrayList Objects, ref int ObjGrpErrRet, ref int GrpPrntErrRet, ref int GrpObjErrRet, ref int PrntGrpErrRet, ref int RedundantGrpRet)
		{
			//obj grp err: an object claims its parent is a group, but the group doesnt have it in its list
			//grp prnt err: a group claims to have an object that doesnt exist, or it has the wrong parent group
			//grp obj err:  an object exists in the document, but its group doesnt have it (or vice-versa)
			//prnt grp err: a group claims to contain an object, but the object doesnt have it as a parent group

			ArrayList Processed = new ArrayList();

			foreach (IGroupable o in Objects)
			{
				if (o.Group != null)
				{
					if (!o.Group.Contains(o))
						ObjGrpErrRet++;
					GrpPrntErrRet += GroupParentErrCount(o.Group, ref Processed);
				}
			}

			//grp obj err & prnt grp err: use distinct groups to validate this (distinct groups recurses too)
			ArrayList myDistinctGroups = GetDistinctGroups(Objects);
			foreach (Group g in myDistinctGroups)
				CheckParentObjectErrCount(g, Objects, ref GrpObjErrRet, ref PrntGrpErrRet, ref RedundantGrpRet);
		}

		private static int GroupParentErrCount(Group Group, ref ArrayList ProcessedGroups)
		{
			//when we check the top level group, it wont find any errors
			//we must go through the entire group, not only validating the direct children, but their children, too

			int ret = 0;

			if (Group.ParentGroup != null && !ProcessedGroups.Contains(Group))
			{
				ProcessedGroups.Add(Group);

				if (!Group.ParentGroup.Contains(Group))
					ret = 1;
				return ret + GroupParentErrCount(Group.ParentGroup, ref ProcessedGroups);
			}

			return 0;
		}

		private static void CheckParentObjectErrCount(Group Group, ArrayList Objects, ref int GrpObjErrRet, ref int PrntGrpErrRet, ref int RedundantGrpRet)
		{
			if (Group.Count == 1)
				RedundantGrpRet++;

			foreach (object o in Group)
			{
				if (o is Group)
				{
					if (((Group)o).ParentGroup != Group)
						PrntGrpErrRet++;

					CheckParentObjectErrCount((Group)o, Objects, ref GrpObjErrRet, ref PrntGrpErrRet, ref RedundantGrpRet);
				}
				else if (!Objects.Contains(o))
				{
					GrpObjErrRet++;
				}
			}
		}
	}

	namespace My
	{
		[GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced)]
		internal sealed class MySettings : ApplicationSettingsBase
		{
			private static MySettings defaultInstance = ((MySettings)SettingsBase.Synchronized(new MySettings()));

			[DebuggerNonUserCode]
			public MySettings()
			{
			}

			public static MySettings Default
			{
				get
				{
					return defaultInstance;
				}
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never), GeneratedCode("MyTemplate", "8.0.0.0")]
		internal class MyApplication : ApplicationBase
		{
			[DebuggerNonUserCode]
            public MyApplication()
			{
			}
        }

		[EditorBrowsable(EditorBrowsableState.Never), GeneratedCode("MyTemplate", "8.0.0.0")]
		internal class MyComputer : Computer
		{
			[DebuggerHidden, EditorBrowsable(EditorBrowsableState.Never)]
			public MyComputer()
			{
			}
		}
	}
}
