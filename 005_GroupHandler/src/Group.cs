/*
 * Lists a group's members and records its enclosing group, so groups can nest.
 */
using System;
using System.Xml.Serialization;
using System.Collections;

namespace GroupHandler
{
	[Serializable]
	public class Group : ArrayList, IGroupable
	{
		private Group mParent;

		public Group()
		{
			mParent = null;
		}

		[XmlIgnore]
		public Group ParentGroup {
			get { return mParent; }
			set { mParent = value; }
		}

		/// <summary>
		/// Shares the field behind ParentGroup.
		/// </summary>
		Group IGroupable.Group {
			get { return mParent; }
			set { mParent = value; }
		}
	}
}
