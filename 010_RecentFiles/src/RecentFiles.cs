/*
 * Keeps a list of recently used file paths and shows it as numbered entries in either a classic
 * Menu or a ToolStripMenuItem drop-down. The list is stored as one pipe-joined string in the
 * Visual Basic application settings store, keyed by the product name. The constructors load the
 * stored list and then build the menu entries. AddItem, Clear and Refresh change the list and
 * rebuild the entries, always removing the previous entries first. While loading,
 * mblnSupressUpdate is set so that each AddItem call skips saving and rebuilding. Clicking an
 * entry finds its index and raises MenuItemClick with the path stored at that index.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Buffer;

namespace RecentFiles;

/// <summary>
/// filepath is the string held in the list at the clicked entry's position.
/// </summary>
public delegate void RecentFilesMenuItemClickEventHandler(object sender, object menuitem, string filepath);

public class RecentFiles : Buffer.Buffer
{

	private RecentFilesMenuItemClickEventHandler MenuItemClickEvent;
	/// <summary>
	/// Handlers are combined and removed under a lock on this instance, so concurrent subscriptions
	/// do not lose each other.
	/// </summary>
	public event RecentFilesMenuItemClickEventHandler MenuItemClick
	{
        #region Event Registrations

        add
		{
			lock (this)
			{
                MenuItemClickEvent = (RecentFilesMenuItemClickEventHandler)System.Delegate.Combine(MenuItemClickEvent, value);
			}
		}
		remove
		{
			lock (this)
			{
                MenuItemClickEvent = (RecentFilesMenuItemClickEventHandler)System.Delegate.Remove(MenuItemClickEvent, value);
			}
		}

        #endregion

    }
    private MenuItem[] mMenuItems;
	private Menu mHostMenu;
	private MenuItem mMenuSep;
	
	private ToolStripMenuItem[] mMenuStripItems;
	private ToolStripMenuItem mHostMenuStrip;
    private ToolStripSeparator mMenuStripSep;
					
	/// <summary>
	/// The first entry is inserted at this position in the host's items. The separator is inserted
	/// at the same position, so it ends up above the entries.
	/// </summary>
	private int mHostIndex;
	/// <summary>
	/// When true, AddItem only updates the list. GetRecentFilesFromRegistry sets it so that loading
	/// neither writes back to the store nor rebuilds the menu once per item.
	/// </summary>
	private bool mblnSupressUpdate;

    private static List<WeakReference> __ENCList = [];

    public RecentFiles(int Size, Menu HostMenu, int HostIndex = 0)
        : base(Size)
	{
        __ENCList.Add(new WeakReference(this));
        mMenuItems = [];
        mHostMenu = null;
        mMenuSep = new MenuItem("-");

        mMenuStripItems = [];
        mMenuStripSep = new ToolStripSeparator();

		mblnSupressUpdate = false;
		
		mHostMenu = HostMenu;
		mHostIndex = HostIndex;

		GetRecentFilesFromRegistry();
		GenerateMenuItems();
	}
	
	public RecentFiles(int Size, ToolStripMenuItem HostMenuStrip, int HostIndex = 0)
        : base(Size)
	{
		__ENCList.Add(new WeakReference(this));
		mMenuItems = [];
        mHostMenu = null;
        mMenuSep = new MenuItem("-");

        mMenuStripItems = [];
        mMenuStripSep = new ToolStripSeparator();
		
		mblnSupressUpdate = false;
		
		mHostMenuStrip = HostMenuStrip;
		mHostIndex = HostIndex;

		GetRecentFilesFromRegistry();
		GenerateMenuStripItems();
	}
	
	public override void AddItem(object Item)
	{
		int i;
		
		// Paths that do not exist on disk are dropped without notice, and this also applies to
		// entries read back from the store.
		if (!File.Exists(Conversions.ToString(Item))) return;
		
		// Any entry that matches ignoring case (both sides lowercased) is removed first, so each
		// path is held only once.
		for (i = 0; i <= unchecked(Items.Count - 1); i++)
		{
            if (Operators.CompareString(Strings.LCase(Conversions.ToString(Items[i])), Strings.LCase(Conversions.ToString(Item)), TextCompare: false) == 0)
            {
                RemoveItemAt(i);
                break;
            }
		}

		base.AddItem(RuntimeHelpers.GetObjectValue(Item));
		
		if (!mblnSupressUpdate)
		{
			SaveRecentFilesToRegistry();

			if (mHostMenu is not null)
				GenerateMenuItems();

			if (mHostMenuStrip is not null)
				GenerateMenuStripItems();
		}
	}
	
	/// <summary>
	/// Saves the now-empty list, so the stored value is cleared too.
	/// </summary>
	public override void Clear()
	{
		base.Clear();
		SaveRecentFilesToRegistry();
		
			if (mHostMenu is not null)
				GenerateMenuItems();

			if (mHostMenuStrip is not null)
				GenerateMenuStripItems();
	}

	public MenuItem[] MenuItems
	{
		get { return mMenuItems; }
	}
	
	public ToolStripMenuItem[] MenuStripItems
	{
		get { return mMenuStripItems; }
	}
				
	/// <summary>
	/// Detaches the entries from whichever host is set and empties the list without saving, so the
	/// stored list is kept.
	/// </summary>
	public void Dispose()
	{
		if (mHostMenu is not null)
		{
			RemoveMenuItems();
			mMenuItems = [];
            mHostMenu = null;
		}
		
		if (mHostMenuStrip is not null)
		{
			RemoveMenuStripItems();
			mMenuStripItems = [];
            mHostMenuStrip = null;
		}

		base.Clear();
	}
	
	/// <summary>
	/// Reloads from the store and rebuilds the entries; nothing is saved.
	/// </summary>
	public void Refresh()
	{
		GetRecentFilesFromRegistry();
		
		if (mHostMenu is not null)
			GenerateMenuItems();
			
			if (mHostMenuStrip is not null)
				GenerateMenuStripItems();
	}
	
	private void GetRecentFilesFromRegistry()
	{
		string str;
		Array array;
		int i;

		mblnSupressUpdate = true;

		str = Interaction.GetSetting(Application.ProductName, "Recent Files", "Recent Files", "");
		array = Strings.Split(str, "|");

		base.Clear();
		// Walks the split array from the last element to the first, passing each through AddItem
		// so the existence and duplicate checks apply to loaded entries as well.
		for (i = Information.UBound(array, 1); i >= 0; i -= 1)
			AddItem(RuntimeHelpers.GetObjectValue(NewLateBinding.LateIndexGet(array, new object[] { i }, null)));

		mblnSupressUpdate = false;
	}
	
	private void SaveRecentFilesToRegistry()
	{
		int i;
		string str = "";

		for (i = 0; i <= unchecked(Items.Count - 1); i++)
		{
            if (unchecked(i) != 0) str += "|";
			str += Conversions.ToString(Items[i]);
		}
		
		Interaction.SaveSetting(Application.ProductName, "Recent Files", "Recent Files", str);
	}
	
	private void GenerateMenuItems()
	{
		RemoveMenuItems();

		mMenuItems = new MenuItem[unchecked(Items.Count - 1 + 1)];
		int i;

		for (i = 0; i <= unchecked(Items.Count - 1); i++)
		{
			// The caption has the form "&1 report" for C:\docs\report.txt. The ampersand makes the
			// digit the access key.
			mMenuItems[i] = new MenuItem("&" + Conversions.ToString(unchecked(i + 1)) + 
				" " + System.IO.Path.GetFileNameWithoutExtension(Conversions.ToString(Items[i])));
            mMenuItems[i].Click += MenuItem_Click;
			mHostMenu.MenuItems.Add(unchecked(mHostIndex + i), mMenuItems[i]);
		}

		// A separator is added only when there are entries and the host also holds other items
		// besides them.
		if (Items.Count != 0 & mHostMenu.MenuItems.Count > Items.Count)
			mHostMenu.MenuItems.Add(mHostIndex, mMenuSep);
	}
	
	private void RemoveMenuItems()
	{
		int i;
		
		// Removes only the entries from the previous build. In the constructor the array is empty,
		// UBound returns -1, and the loop does not run.
		for (i = 0; i <= Information.UBound(mMenuItems, 1); i++)
		{
            mMenuItems[i].Click -= MenuItem_Click;
            mHostMenu.MenuItems.Remove(mMenuItems[i]);
		}

		if (mHostMenu.MenuItems.Contains(mMenuSep))
			mHostMenu.MenuItems.Remove(mMenuSep);
	}
	
	private void GenerateMenuStripItems()
	{
		RemoveMenuStripItems();

		mMenuStripItems = new ToolStripMenuItem[unchecked(Items.Count - 1 + 1)];
		int i;

		for (i = 0; i <= unchecked(Items.Count - 1); i++)
		{
			mMenuStripItems[i] = new ToolStripMenuItem("&" + Conversions.ToString(unchecked(i + 1)) + 
				" " + System.IO.Path.GetFileNameWithoutExtension(Conversions.ToString(Items[i])));
            // The caption shows only the file name, so the tooltip carries the full path.
            mMenuStripItems[i].ToolTipText = Conversions.ToString(Items[i]);
            mMenuStripItems[i].Click += MenuItem_Click;
			mHostMenuStrip.DropDownItems.Insert(unchecked(mHostIndex + i), mMenuStripItems[i]);
		}

		if (Items.Count != 0 & mHostMenuStrip.DropDownItems.Count > Items.Count)
			mHostMenuStrip.DropDownItems.Insert(mHostIndex, mMenuStripSep);
	}
	
	private void RemoveMenuStripItems()
	{
		int i;
		
		for (i = 0; i <= Information.UBound(mMenuStripItems, 1); i++)
		{
            mMenuStripItems[i].Click -= MenuItem_Click;
            mHostMenuStrip.DropDownItems.Remove(mMenuStripItems[i]);
		}

		if (mHostMenuStrip.DropDownItems.Contains(mMenuStripSep))
			mHostMenuStrip.DropDownItems.Remove(mMenuStripSep);
	}

    /// <summary>
    /// When both hosts are set, the classic menu is searched; the loop leaves i at the index of the
    /// entry that matches sender.
    /// </summary>
    private void MenuItem_Click(object sender, System.EventArgs e)
	{
        int i = default;
        int upper;
        int upper1;
        if (mHostMenu is not null)
        {
            upper = Information.UBound(mMenuItems, 1);
            for (i = 0; i <= upper; i++)
            {
                if (sender.Equals(mMenuItems[i]))
                {
                    break;
                }
            }
        }
        else if (mHostMenuStrip is not null)
        {
            upper1 = Information.UBound(mMenuStripItems, 1);
            for (i = 0; i <= upper1; i++)
            {
                if (sender.Equals(mMenuStripItems[i]))
                {
                    break;
                }
            }
        }
        // The handler is copied to a local first, so a concurrent unsubscribe between the null
        // check and the call cannot make the call fail on null.
        RecentFilesMenuItemClickEventHandler mievent = MenuItemClickEvent;
        if (mievent is not null)
            mievent(this, RuntimeHelpers.GetObjectValue(sender), Conversions.ToString(base[i]));
    }
	}
