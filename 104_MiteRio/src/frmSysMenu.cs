/*
 * Declares the state of a Windows Forms main-menu form: caption strings for message boxes, ten
 * fixed program ID strings, a current program ID, three program-ID lists, two width values, and
 * one field per menu item, tab page, panel, button and link label. No methods are declared here.
 * Every field starts at its initializer, or at null or zero if it has none, until it is assigned.
 * The control fields only hold references, so a control can be used through its field only after
 * it has been created and stored there. Because the class is partial, all of these fields belong
 * to the one class and can be reached by name from any of its declarations.
 */
using Microsoft.VisualBasic;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.Versioning;
using System.Windows.Forms;

namespace MiteRio
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmSysMenu : System.Windows.Forms.Form
    {
        /// <summary>
        /// Caption text for message boxes. A const string is copied into each use when the code is
        /// compiled, so changing it here changes every reference on the next build.
        /// </summary>
        private const string C_MSGBOX_TITLE = "メインメニュー";
        /// <summary>
        /// A second caption constant, separate from the one above, so messages that use it show a
        /// different title.
        /// </summary>
        private const string C_MSGBOX_PK_TITLE = "ふくろう鋼材";
        /// <summary>
        /// The ten program ID constants that start here have distinct values, so an equality test
        /// against one of them matches exactly one ID. C# string equality is ordinal and
        /// case-sensitive, so a stored ID must match the spelling and case exactly.
        /// </summary>
        private const string C_PGID_YAYOI_SETTEI = "F21";
        private const string C_PGID_YAYOI_SAKUSEI = "C81";
        private const string C_PGID_BUGYO_SETTEI = "F22";
        private const string C_PGID_BUGYO_SAKUSEI = "C82";
        private const string C_PGID_BUGYO_I_SETTEI = "F23";
        private const string C_PGID_BUGYO_I_SAKUSEI = "C83";
        private const string C_PGID_DAIJIN_SETTEI = "F24";
        private const string C_PGID_DAIJIN_SAKUSEI = "C84";
        private const string C_PGID_DB_BACKUP = "F15";
        private const string C_PGID_LICENSE = "C02";
        /// <summary>
        /// Current program ID. It starts as null, and comparing null with any constant above using
        /// == gives false, so no ID matches until a value is stored. Calling an instance member
        /// such as Length on it while it is still null throws NullReferenceException.
        /// </summary>
        private string mstrPgid = null;

        /// <summary>
        /// None of the three lists has an initializer, so each stays null until a List is assigned
        /// to it. Add, Contains or enumeration before that throws NullReferenceException. A
        /// List&lt;string&gt; accepts duplicate entries, and Contains uses case-sensitive default
        /// string equality.
        /// </summary>
        private List<string> m_mihaPgID; // 未払変換のプログラムID一覧
        private List<string> m_fbHikiNyuOpPgID; // FB引き落とし入力オプションのプログラムID一覧
        private List<string> m_fbWebReportOpPgID; // WebReportのプログラムID一覧
        /// <summary>
        /// These are instance ints, not const. Each form instance starts with these values, and
        /// code in the class can change them at run time, unlike the C_ string constants above.
        /// </summary>
        private int C_npnlDocWidth = 721;
        private int C_npnlInfoWidth = 517;
        /// <summary>
        /// Unlike the control fields below, this one has no leading underscore and no initializer.
        /// It stays null until a LinkLabel is assigned to it, and it is separate from the numbered
        /// link labels.
        /// </summary>
        private LinkLabel InfoLinkLabel;

        /// <summary>
        /// An IContainer keeps track of the components added to it, so that disposing the container
        /// disposes them as well. This field is null until a container is created.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// From here to the end, each field refers to one control or component and is null until
        /// that object is created. Reading a property through a field before then throws. Japanese
        /// characters in some names are legal C# identifiers and must be written exactly as shown
        /// wherever the field is used.
        /// </summary>
        private System.Windows.Forms.StatusStrip _stsBottom;
        private System.Windows.Forms.ToolStripStatusLabel _stlblTanmatu;
        /// <summary>
        /// A BackgroundWorker runs its DoWork handler on a thread-pool thread, so controls on this
        /// form must not be touched from that handler. ProgressChanged and RunWorkerCompleted are
        /// raised on the synchronization context that called RunWorkerAsync, which in a form is the
        /// UI thread, so control updates belong there.
        /// </summary>
        private System.ComponentModel.BackgroundWorker _bgWorker;
        /// <summary>
        /// A ContextMenuStrip appears only when it is shown. That happens either by assigning it to
        /// a control's ContextMenuStrip property or by calling Show.
        /// </summary>
        private System.Windows.Forms.ContextMenuStrip _ContextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem _デザインから削除ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem _前へ移動ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem _後ろへ移動ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem _処理会社CToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem _menuItemKaisya;
        private System.Windows.Forms.ToolStripMenuItem _menuItemInsKaisya;
        private System.Windows.Forms.ToolStripMenuItem _menuItemDelKaisya;
        private System.Windows.Forms.ToolStripMenuItem _その他SToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem _menuItemAutoUpdate;
        private System.Windows.Forms.ToolStripMenuItem _menuItemTanmatu;
        private System.Windows.Forms.ToolStripMenuItem _ToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem _帳票ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem _売上管理帳票ToolStripMenuItem;
        /// <summary>
        /// Field order does not set menu order. A ToolStripMenuItem appears in the order of its
        /// parent's DropDownItems collection, so reordering these declarations changes nothing on
        /// screen.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU30;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU31;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU11;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU14;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU20;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU21;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU19;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU07;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU08;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU61;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU44;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU43;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU52;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU51;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU41;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU22;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU42;
        /// <summary>
        /// A MenuStrip hosts top-level ToolStripMenuItems, and each sub-item is reached through its
        /// parent's DropDownItems.
        /// </summary>
        private System.Windows.Forms.MenuStrip _menuMain;
        private System.Windows.Forms.Panel _pnlInfo;
        private System.Windows.Forms.Panel _pnlDoc;
        private System.Windows.Forms.Label _lblTitleDoc;
        private System.Windows.Forms.Label _lblTitleOsirase;
        private System.Windows.Forms.Panel _pnlInfoMain;
        /// <summary>
        /// This TabControl is separate from the _TabMenu control declared below. A TabPage can have
        /// only one parent at a time, so adding a page to one TabControl removes it from the other.
        /// </summary>
        private System.Windows.Forms.TabControl _TabTyouhyou;
        private System.Windows.Forms.TabPage _TabPageTyohyoUri;
        /// <summary>
        /// The numeric suffixes do not follow declaration order (21, 9, 20, 19 and so on). Screen
        /// position and tab order come from each label's Location and TabIndex, not from the order
        /// of these fields.
        /// </summary>
        private System.Windows.Forms.LinkLabel _lblUriDoc_21;
        private System.Windows.Forms.LinkLabel _lblUriDoc_9;
        private System.Windows.Forms.LinkLabel _lblUriDoc_20;
        private System.Windows.Forms.LinkLabel _lblUriDoc_19;
        private System.Windows.Forms.LinkLabel _lblUriDoc_18;
        private System.Windows.Forms.LinkLabel _lblUriDoc_17;
        private System.Windows.Forms.LinkLabel _lblUriDoc_16;
        private System.Windows.Forms.LinkLabel _lblUriDoc_15;
        private System.Windows.Forms.LinkLabel _lblUriDoc_14;
        private System.Windows.Forms.LinkLabel _lblUriDoc_13;
        private System.Windows.Forms.LinkLabel _lblUriDoc_12;
        private System.Windows.Forms.LinkLabel _lblUriDoc_11;
        private System.Windows.Forms.LinkLabel _lblUriDoc_10;
        private System.Windows.Forms.LinkLabel _lblUriDoc_8;
        private System.Windows.Forms.LinkLabel _lblUriDoc_7;
        private System.Windows.Forms.LinkLabel _lblUriDoc_6;
        private System.Windows.Forms.LinkLabel _lblUriDoc_5;
        private System.Windows.Forms.LinkLabel _lblUriDoc_4;
        private System.Windows.Forms.LinkLabel _lblUriDoc_3;
        private System.Windows.Forms.LinkLabel _lblUriDoc_2;
        private System.Windows.Forms.LinkLabel _lblUriDoc_1;
        private System.Windows.Forms.TabPage _TabPageTyohyoSir;
        private System.Windows.Forms.TabPage _TabPageTyohyoZai;
        private System.Windows.Forms.LinkLabel _lblSirDoc_9;
        private System.Windows.Forms.LinkLabel _lblSirDoc_10;
        private System.Windows.Forms.LinkLabel _lblSirDoc_6;
        private System.Windows.Forms.LinkLabel _lblSirDoc_5;
        private System.Windows.Forms.LinkLabel _lblSirDoc_4;
        private System.Windows.Forms.LinkLabel _lblSirDoc_3;
        private System.Windows.Forms.LinkLabel _lblSirDoc_2;
        private System.Windows.Forms.LinkLabel _lblSirDoc_1;
        private System.Windows.Forms.LinkLabel _lblZaiDoc_5;
        private System.Windows.Forms.LinkLabel _lblZaiDoc_4;
        private System.Windows.Forms.LinkLabel _lblZaiDoc_3;
        private System.Windows.Forms.LinkLabel _lblZaiDoc_2;
        private System.Windows.Forms.LinkLabel _lblZaiDoc_1;
        private System.Windows.Forms.TabPage _TabPageTyohyoNone;
        private System.Windows.Forms.ToolStripMenuItem _仕入管理帳票ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem _在庫管理帳票ToolStripMenuItem;
        /// <summary>
        /// This type comes from the GrapeCity editors library rather than System.Windows.Forms, so
        /// the form needs that assembly referenced to build and run.
        /// </summary>
        private GrapeCity.Win.Editors.GcShortcut _GcShortcut1;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU03;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU06;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU01;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU02;
        /// <summary>
        /// A ToolStripSeparator draws a divider line between neighbouring menu items and cannot be
        /// selected as a command.
        /// </summary>
        private System.Windows.Forms.ToolStripSeparator _ToolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LS01;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LS03;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LS04;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LS11;
        private System.Windows.Forms.ToolStripSeparator _ToolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LS30;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LS31;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LS33;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LS34;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LZ01;
        private System.Windows.Forms.ToolStripSeparator _ToolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LZ11;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LZ12;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LZ21;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LZ31;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LZ14;
        private System.Windows.Forms.ToolStripMenuItem _ToolStripMenuItem2;
        private System.Windows.Forms.ToolStripMenuItem _マニュアルToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem _ToolStripMenuItem_GyomuManual;
        private System.Windows.Forms.ToolStripMenuItem _ToolStripMenuItem_SousaManual;
        private System.Windows.Forms.Panel _Panel1;
        private System.Windows.Forms.Panel _Panel3;
        /// <summary>
        /// A TabControl shows only the controls on its selected TabPage. Buttons on the other pages
        /// stay hidden until their page is selected.
        /// </summary>
        private System.Windows.Forms.TabControl _TabMenu;
        private System.Windows.Forms.TabPage _TabPageUri;
        /// <summary>
        /// The button numbers are out of order and spread across several pages. Which page a button
        /// appears on is set by adding it to that page's Controls collection, not by its number or
        /// its place in this list.
        /// </summary>
        private System.Windows.Forms.Button _Button25;
        private System.Windows.Forms.Button _Button8;
        private System.Windows.Forms.Button _Button11;
        private System.Windows.Forms.Button _Button14;
        private System.Windows.Forms.Button _Button6;
        private System.Windows.Forms.Button _Button10;
        private System.Windows.Forms.Button _Button12;
        private System.Windows.Forms.Button _btnUriDoc;
        private System.Windows.Forms.Button _Button16;
        private System.Windows.Forms.Button _Button17;
        private System.Windows.Forms.Button _Button7;
        private System.Windows.Forms.Button _Button9;
        private System.Windows.Forms.Button _Button18;
        private System.Windows.Forms.TabPage _TabPageSir;
        private System.Windows.Forms.Button _btnSirDoc;
        private System.Windows.Forms.Button _Button1;
        private System.Windows.Forms.Button _Button19;
        private System.Windows.Forms.Button _Button3;
        private System.Windows.Forms.Button _Button4;
        private System.Windows.Forms.Button _Button5;
        private System.Windows.Forms.TabPage _TabPageZai;
        private System.Windows.Forms.Button _btnZaiDoc;
        private System.Windows.Forms.Button _Button13;
        private System.Windows.Forms.Button _Button21;
        private System.Windows.Forms.Button _Button26;
        private System.Windows.Forms.Button _Button15;
        private System.Windows.Forms.TabPage _TabPageKaikei;
        private System.Windows.Forms.Button _Button24;
        private System.Windows.Forms.Button _Button27;
        private System.Windows.Forms.TabPage _TabPageMst;
        private System.Windows.Forms.Button _Button22;
        private System.Windows.Forms.Button _Button43;
        private System.Windows.Forms.Button _Button44;
        private System.Windows.Forms.Button _Button45;
        private System.Windows.Forms.Button _Button46;
        private System.Windows.Forms.Button _Button47;
        private System.Windows.Forms.Button _Button38;
        private System.Windows.Forms.Button _Button39;
        private System.Windows.Forms.Button _Button40;
        private System.Windows.Forms.Button _Button41;
        private System.Windows.Forms.Button _Button42;
        private System.Windows.Forms.Button _Button33;
        private System.Windows.Forms.Button _Button34;
        private System.Windows.Forms.Button _Button35;
        private System.Windows.Forms.Button _Button36;
        private System.Windows.Forms.Button _Button37;
        private System.Windows.Forms.Button _Button32;
        private System.Windows.Forms.Button _Button31;
        private System.Windows.Forms.Button _Button30;
        private System.Windows.Forms.Button _Button29;
        private System.Windows.Forms.Button _Button28;
        private System.Windows.Forms.TabPage _TabPageSys;
        private System.Windows.Forms.Button _Button49;
        private System.Windows.Forms.Button _Button50;
        private System.Windows.Forms.Button _Button51;
        private System.Windows.Forms.Button _Button52;
        private System.Windows.Forms.Button _Button53;
        private System.Windows.Forms.Button _Button54;
        private System.Windows.Forms.Button _Button55;
        private System.Windows.Forms.Button _Button56;
        private System.Windows.Forms.Button _Button57;
        private System.Windows.Forms.Button _Button58;
        private System.Windows.Forms.Button _Button59;
        private System.Windows.Forms.Button _Button60;
        private System.Windows.Forms.Button _Button61;
        private System.Windows.Forms.Button _Button62;
        private System.Windows.Forms.Button _Button63;
        private System.Windows.Forms.Button _Button64;
        private System.Windows.Forms.Button _Button69;
        private System.Windows.Forms.Button _Button70;
        private System.Windows.Forms.Button _Button71;
        private System.Windows.Forms.Button _Button72;
        private System.Windows.Forms.Button _Button73;
        private System.Windows.Forms.Button _Button74;
        private System.Windows.Forms.Button _Button75;
        private System.Windows.Forms.Button _Button76;
        private System.Windows.Forms.Button _Button77;
        private System.Windows.Forms.TabPage _TabPageRireki;
        private System.Windows.Forms.Button _Button2;
        private System.Windows.Forms.Button _Button78;
        private System.Windows.Forms.Button _Button79;
        private System.Windows.Forms.Button _Button80;
        private System.Windows.Forms.Button _Button81;
        private System.Windows.Forms.Button _Button82;
        private System.Windows.Forms.Button _Button83;
        private System.Windows.Forms.Button _Button84;
        private System.Windows.Forms.Button _Button85;
        private System.Windows.Forms.Button _Button86;
        private System.Windows.Forms.Button _Button87;
        private System.Windows.Forms.Button _Button88;
        private System.Windows.Forms.Button _Button89;
        private System.Windows.Forms.Button _Button90;
        private System.Windows.Forms.Button _Button91;
        private System.Windows.Forms.Panel _pnlMenu;
        /// <summary>
        /// A FlowLayoutPanel places its children in the order of its Controls collection, following
        /// its FlowDirection. The order in which the menu buttons are added therefore decides their
        /// order on screen, and their declaration order here does not.
        /// </summary>
        private System.Windows.Forms.FlowLayoutPanel _pnlflowMenu;
        private System.Windows.Forms.Button _btnMenuUri;
        private System.Windows.Forms.Button _btnMenuSir;
        private System.Windows.Forms.Button _btnMenuZai;
        private System.Windows.Forms.Button _btnMenuKai;
        private System.Windows.Forms.Button _btnMenuMst;
        private System.Windows.Forms.Button _btnMenuRireki;
        private System.Windows.Forms.Button _btnMenuSys;
        private System.Windows.Forms.Panel _pnlfoot;
        private System.Windows.Forms.Button _btnEnd;
        private System.Windows.Forms.Panel _pnlTitle;
        private System.Windows.Forms.Panel _Panel2;
        private System.Windows.Forms.Panel _Panel4;
        private System.Windows.Forms.Label _lblCloudMsg;
        private Ani_ProgressRev _Ani_ProgressRev1;
        private System.Windows.Forms.Label _Label1;
        private System.Windows.Forms.ToolStripMenuItem _ToolStripMenuItem_LornefenSupport;
        private System.Windows.Forms.Button _Button23;
        private System.Windows.Forms.LinkLabel _lblZaiDoc_6;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LZ63;
        private System.Windows.Forms.Button _Button20;
        private System.Windows.Forms.Button _Button48;
        private System.Windows.Forms.LinkLabel _lblSirDoc_8;
        private System.Windows.Forms.LinkLabel _lblSirDoc_7;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LS20;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LS21;
        private System.Windows.Forms.Button _Button65;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LZ61;
        private System.Windows.Forms.LinkLabel _lblZaiDoc_7;
        /// <summary>
        /// These two link labels are not part of the numbered _lblUriDoc_, _lblSirDoc_ or
        /// _lblZaiDoc_ series, so any code that walks those series by name will not reach them.
        /// </summary>
        private System.Windows.Forms.LinkLabel _LinkLabel1;
        private System.Windows.Forms.ToolStripSeparator _ToolStripSeparator4;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_F51;
        private System.Windows.Forms.ToolStripMenuItem _ToolStripMenuItem_FAQ;
        private System.Windows.Forms.LinkLabel _LinkLabel2;
        private System.Windows.Forms.Button _Button67;
        private System.Windows.Forms.Button _Button68;
        private System.Windows.Forms.Label _lblSelfUserID;
        private System.Windows.Forms.ToolStripMenuItem _menuItemLicense;
        private System.Windows.Forms.ToolStripMenuItem _menuItemOpelog;
        private System.Windows.Forms.ToolStripMenuItem _menuItemDelDenData;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LZ15;
        private System.Windows.Forms.LinkLabel _lblZaiDoc_8;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LZ65;
        private System.Windows.Forms.LinkLabel _lblZaiDoc_9;
        private System.Windows.Forms.Button _Button93;
        private System.Windows.Forms.Button _Button92;
        private System.Windows.Forms.Button _Button66;
        private System.Windows.Forms.Button _Button94;
        private System.Windows.Forms.ToolStripMenuItem _オプションToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem _ToolStripMenuItem_OP_WebReport;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_F92;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_F93;
        private System.Windows.Forms.ToolStripMenuItem _ToolStripMenuItem3;
        /// <summary>
        /// This separator, like the others, only divides menu items visually. Its position is
        /// whatever position it is given in its parent's item collection.
        /// </summary>
        private System.Windows.Forms.ToolStripSeparator _ToolStripSeparator5;
        private System.Windows.Forms.ToolStripMenuItem _ToolStrip_LU54;
        private System.Windows.Forms.ToolStripSeparator _ToolStripSeparator6;
        /// <summary>
        /// Numbered 22 but declared last, after the other _lblUriDoc_ fields. A LinkLabel reports
        /// clicks on its link text through LinkClicked, whose event arguments say which link was
        /// clicked.
        /// </summary>
        private System.Windows.Forms.LinkLabel _lblUriDoc_22;
    }
}
