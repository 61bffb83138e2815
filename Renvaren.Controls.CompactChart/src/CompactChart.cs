/*
 * A user control that paints one of five chart kinds from a list bound through its BindingContext,
 * and turns taps into tooltips and ChartClick events. All five chart objects are built once in the
 * constructor, and ChartType only switches which one CurrentChart points to. Painting goes through
 * an off-screen bitmap that is redrawn only after Valid has been cleared, which property changes,
 * chart PropertyChanged events, list changes and current-row changes all do. Series read their
 * data back through DataCount, GetListItem and GetDescriptor, which answer from the
 * CurrencyManager, list and descriptors captured when the source was bound.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace Renvaren.Controls.CompactChart
{
    ///<summary>Chart that can visualize values from list</summary>
    public class CompactChart : System.Windows.Forms.UserControl
    {
        #region Variables and Properties
        /// <summary>
        /// Current Chart - we have only one reference to one, ChartType property choose instance of it
        /// </summary>
        protected Chart CurrentChart = null;

        /// <summary>
        /// PieChart which encapsulate Pie drawing
        /// </summary>
        private PieChart _PieChart = null;
        /// <summary>
        /// Each chart object is exposed so its own settings, such as XSeriesName, can be changed;
        /// those changes reach OnPropertyChange.
        /// </summary>
        public DoughnutChart DoughnutChart
        { get { return _DoughnutChart; } }
        public PieChart PieChart
        { get { return _PieChart; } }

		/// <summary>
		/// BarChart which encapsulate bar drawing
		/// </summary>
		private BarChart _BarChart = null;
		public BarChart BarChart
		{ get { return _BarChart; } }

		/// <summary>
		/// LineChart which encapsulate line drawing
		/// </summary>
		private LineChart _LineChart = null;
		public LineChart LineChart
		{ get { return _LineChart; } }

        /// <summary>
		/// AreaChart which encapsulate line drawing
		/// </summary>
		private AreaChart _AreaChart = null;
		public AreaChart AreaChart
		{ get { return _AreaChart; } }

		/// <summary>
		/// Raised from OnMouseUp only when press and release fall on the same series.
		/// </summary>
		public event ChartClickEventHandler ChartClick = null;

        private DoughnutChart _DoughnutChart = null;
        #region ToolTip

		private ToolTip _tooltip = null;
		
		#endregion

        #region BackBuffer
		/// <summary>
		/// Back buffer image and graphics that are used for drawing chart to improve scroll speed
		/// </summary>
		private System.Drawing.Image _BackBufferImage;
		private System.Drawing.Graphics _BackBufferGraphics;

		/// <summary>
		/// False means the bitmap no longer matches the control's state, so OnPaint must redraw it
		/// before copying it to the screen.
		/// </summary>
		private bool _BackBufferValid = false;
        #endregion

        #region Propertirs

        /// <summary>
        /// Defines what type of Chart should we draw
        /// </summary>
        private ChartType _ChartType;

        /// <summary>
        /// Determines if we should draw legend
        /// </summary>
        private bool _showLegend = true;

        /// <summary>
        /// SeriesCollection that contains all Series that we want to draw
        /// </summary>
        private SeriesCollection _Series = null;

        /// <summary>
        /// Area that can move in the all directions from control boundaries(eg chart can be shifted out of visible area)
        /// </summary>
        private MarginPadding _Margin;

        /// <summary>
        /// Source object (IList implementations) of data.
        /// </summary>
        private object _DataSource = null;

        /// <summary>
        /// Data enumerator.
        /// </summary>
        private CurrencyManager _listManager = null;
        /// <summary>
        /// List and descriptors captured at bind time; the descriptors are refreshed when the list
        /// reports a schema change.
        /// </summary>
        private IList _list = null;
        private PropertyDescriptorCollection _propertyList = null;
        #endregion

        #endregion

        /// <summary>
        /// Pie is the starting type, and the chart subscriptions made after InitializeComponent
        /// last for the control's lifetime.
        /// </summary>
        public CompactChart()
        {
            _Series = new SeriesCollection(this);

            _SeriesClick = null;

            _PieChart = new PieChart(this);

            _BarChart = new BarChart(this);

            _LineChart = new LineChart(this);

            _DoughnutChart = new DoughnutChart(this);

            _AreaChart = new AreaChart(this);

            _Margin = new MarginPadding();

            _ChartType = ChartType.Pie;
            CurrentChart = _PieChart;

            InitializeComponent();

            _PieChart.PropertyChanged += new EventHandler(OnPropertyChange);
            _BarChart.PropertyChanged += new EventHandler(OnPropertyChange);
            _LineChart.PropertyChanged += new EventHandler(OnPropertyChange);
            _DoughnutChart.PropertyChanged += new EventHandler(OnPropertyChange);
            _AreaChart.PropertyChanged += new EventHandler(OnPropertyChange);
        }

        /// <summary>
        /// Every chart or control property change comes here to mark the back buffer stale and
        /// schedule a repaint.
        /// </summary>
        private void OnPropertyChange(object sender, System.EventArgs e)
		{
			Valid = false;
		}

        #region ToolTip Methods

        private void ShowTooltip(Point position, string text)
		{
			if (text == null || text.Length == 0)
				return;

			// The tooltip is created on first use and kept as a child control for later taps.
			if(_tooltip == null)
			{
				_tooltip = new ToolTip();
				Controls.Add(_tooltip);
			}

			_tooltip.Text = text;
			_tooltip.Show(position);
		}
		
		#endregion
		#region Events

        private Series _SeriesClick;

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown (e);

            // The series under the press is kept so that OnMouseUp can tell a tap from a drag onto
            // another series.
            _SeriesClick = CurrentChart.GetClickSeries(e.X, e.Y);

            string tooltip = CurrentChart.GetDisplayText(e.X, e.Y);
			ShowTooltip(new Point(e.X, e.Y), tooltip);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			if(_tooltip != null)
				_tooltip.Hide();

            // ChartClick fires only when the release is over the same non-null series as the
            // press; the item index is read at the release point.
            Series s = CurrentChart.GetClickSeries(e.X, e.Y);

            if (s != null &&  _SeriesClick == s)
            {
                OnChartClick(new ChartClickEventArgs(_SeriesClick, CurrentChart.GetClickIndex(e.X, e.Y)));
            }
			base.OnMouseUp (e);
		}

		protected virtual void OnChartClick(ChartClickEventArgs e)
		{
			if (ChartClick != null)
				ChartClick(this, e);
		}
        #endregion
        #region Drawing

        /// <summary>
        /// Left empty because OnPaint covers the control with the back buffer image, which already
        /// holds the background colour.
        /// </summary>
        protected override void OnPaintBackground(PaintEventArgs e)
		{
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			// The buffer is absent at first and after every resize, and is rebuilt at the
			// control's current size.
			if(_BackBufferGraphics == null)
				CreateBackBuffer();

			if(!_BackBufferValid)
			{
				Rectangle chartArea = this.ClientRectangle;

				// clean the back buffer for another use
				_BackBufferGraphics.FillRectangle(Utility.GetBrush(this.BackColor),chartArea);
			
				// Margins shrink the drawing area: a 240 by 320 control with margins of 10 left
				// and right and 5 top and bottom draws into (10, 5, 220, 310).
				chartArea.Offset(_Margin.Left, _Margin.Top);
				chartArea.Width -= (_Margin.Left + _Margin.Right);
				chartArea.Height -= (_Margin.Top + _Margin.Bottom);
                	
				// If the area is too small, this returns before the buffer is copied to the screen
				// and leaves it invalid, so the next paint tries again.
				if(chartArea.Width < 2 || chartArea.Height < 2)
					return;
                              
				// The legend is drawn first and returns the area left over for the chart itself.
				if(ShowLegend)
                    chartArea = CurrentChart.DrawLegend(_BackBufferGraphics, _Series, chartArea);

				// draw the Chart
                CurrentChart.DrawChart(_BackBufferGraphics, _Series, chartArea);

				// Later paints only copy the bitmap until Valid is cleared again.
				_BackBufferValid = true;
			}

			// render the back buffer inside graphics
			e.Graphics.DrawImage(_BackBufferImage, 0, 0);
			base.OnPaint(e);
		}

		protected internal bool Valid
		{
			get {return _BackBufferValid;}
			set
			{
				// Setting true is ignored because only OnPaint marks the buffer current. Setting
				// false asks for a repaint even when the buffer is already invalid, as when an
				// area too small to draw in left it so.
				if(!value)
				{
					_BackBufferValid = false;
					Invalidate();
				}
			}
		}
        #endregion
        #region Back Buffer
        /// <summary>
        /// Creates back buffer surface
        /// </summary>
        private void CreateBackBuffer()
		{
			// Sized to the whole control, not just the client area, and marked invalid so the
			// first paint fills it.
			_BackBufferImage = new Bitmap(Width, Height);
			_BackBufferGraphics = Graphics.FromImage(_BackBufferImage);

			_BackBufferValid = false;
		}

		/// <summary>
		/// Clears internal back buffer
		/// </summary>
		private void ClearBackBuffer()
		{
			// The Graphics is disposed before the Bitmap it draws on.
			if(_BackBufferGraphics != null)
			{
				_BackBufferGraphics.Dispose();
				_BackBufferGraphics = null;
			}

			if(_BackBufferImage != null)
			{
				_BackBufferImage.Dispose();
				_BackBufferImage = null;
			}
		}
 
		protected override void OnResize(EventArgs e)
		{
			// Dropping the buffer here makes the next OnPaint build one at the new size, and the
			// whole control is repainted from it.
			ClearBackBuffer();
			Invalidate();
			base.OnResize(e);
		}
        #endregion
        #region Public Properties
        /// <summary>
        /// Gets or sets type of Chart that we should draw
        /// </summary>
        public ChartType ChartType
        {
            get 
            {
                return _ChartType;
            }
            set
            {
                if(_ChartType != value)
                {
                    _ChartType = value;

                    // All chart instances already exist, so switching only changes a reference; a
                    // value not listed leaves CurrentChart as it was.
                    switch(_ChartType)
                    {
                        case ChartType.Pie:
                            CurrentChart = _PieChart;
                            break;

                        case ChartType.Doughnut:
                            CurrentChart = _DoughnutChart;
                            break;

                        case ChartType.Bar:
                            CurrentChart = _BarChart;
                            break;

                        case ChartType.Line:
                            CurrentChart = _LineChart;
                            break;

                        case ChartType.Area:
                            CurrentChart = _AreaChart;
                            break;
                    }

                    OnPropertyChange(this, EventArgs.Empty);
                }
            }
        }
        #region CF System.Windows.Forms.Control Properties

        /// <summary>
        /// Gets or sets the color for the background of the Control
        /// </summary>
        public override Color BackColor
        {
            get 
            {
                return base.BackColor;
            }
            set
            {
                // OnPaint fills the buffer with BackColor, so a new colour needs a redraw.
                if(!BackColor.Equals(value))
                {
                    base.BackColor = value;
                    OnPropertyChange(this, EventArgs.Empty);
                }
            }
        }

        #endregion

        /// <summary>
        /// Gets or sets a value that determines if legend should be visible
        /// </summary>
        [System.ComponentModel.DefaultValue(true)]
        public bool ShowLegend
        {
            get 
            {
                return _showLegend;
            }
            set
            {
                if(!_showLegend.Equals(value))
                {
                    _showLegend = value;
                    OnPropertyChange(this, EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// Collection of Series that we want to draw
        /// </summary>
        public SeriesCollection Series
        {
            get 
            {
                return _Series;
            }
        }

        /// <summary>
        /// Gets or sets object where chart should draw itself
        /// </summary>
        public MarginPadding Margin
        {
            get 
            {
                return _Margin;
            }
            set
            {
                if(_Margin != value)
                {
                    _Margin = value;
                    OnPropertyChange(this, EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// Gets a value indicating whether to serialize the Margin property.
        /// </summary>
        public bool ShouldSerializeMargin()
        {
            return _Margin != MarginPadding.Default;
        }

        protected override void ScaleControl(SizeF factor, BoundsSpecified specified)
        {
            // Margins are scaled by the same factor as the control, so the chart keeps its layout
            // under the DPI scaling that InitializeComponent turns on.
            this.Margin *= factor;
            base.ScaleControl(factor, specified);
        }
        #endregion

        #region Data source
        public object DataSource
        {
            get
            {
                return _DataSource;
            }

            set
            {
                // Setting the same source again binds it again; handlers are removed before they
                // are added, so they do not pile up.
                BindTo(value);
            }
        }

        protected override void OnBindingContextChanged(EventArgs e)
        {
            // A source set before the control had a binding context was only stored; it is bound
            // here once a context arrives, and bound again for each new context.
            BindTo(_DataSource);
            base.OnBindingContextChanged(e);             
        }

        private void RemoveActiveHandlers()
        {
            if (_listManager != null)
            {
                // New delegates for the same method and instance remove the earlier subscriptions,
                // because delegates compare by target and method.
                IBindingList c = _listManager.List as IBindingList;
                if (c != null)
                    c.ListChanged -= new ListChangedEventHandler(OnListChanged);

                _listManager.CurrentChanged -= new EventHandler(OnCurrentChanged);
            }
        }
        
        private void SetActiveHandlers()
        {
            IBindingList c = _listManager.List as IBindingList;
            // Only an IBindingList raises ListChanged, so a plain IList is redrawn only on
            // current-row changes or other invalidation.
            if (c != null)
                c.ListChanged += new ListChangedEventHandler(OnListChanged);
            
            _listManager.CurrentChanged += new EventHandler(OnCurrentChanged);

			_propertyList = _listManager.GetItemProperties();
            _list = _listManager.List;
        }

        void BindTo(object dataSource)
        {
            if (this.BindingContext != null)
            {
                if (dataSource == null)
                {
                    RemoveActiveHandlers();
                    _listManager = null;
                    _DataSource = null;
                    Valid = false;
                }
                else
                {
                    // The type is checked before any state changes, so a rejected source leaves
                    // the old binding in place.
                    if ((dataSource is IList) == false && (dataSource is IListSource) == false)
                        throw new ArgumentException("Not an IList or IListSource");

                    RemoveActiveHandlers();
                    _DataSource = dataSource;
                    // The binding context hands out the manager for this list and creates it on
                    // the first request.
                    _listManager = (CurrencyManager)this.BindingContext[dataSource, null];
                    _listManager.Refresh();
                    SetActiveHandlers();

                    Valid = false;
                }
            }
            else
            {
                _DataSource = dataSource;
            }
        }

        ///<summary>Notification that the list changed</summary>
        void OnListChanged(object sender, ListChangedEventArgs args)
        {
            switch (args.ListChangedType)
            {
                // Row changes alter the drawn values, so the buffer is marked stale.
                case ListChangedType.Reset:
                case ListChangedType.ItemAdded:
                case ListChangedType.ItemDeleted:
                case ListChangedType.ItemMoved:
				case ListChangedType.ItemChanged:
					Valid = false;
					break;
                // Schema changes only refresh the descriptors that SeriesByColumn looks up; they
                // do not force a redraw.
                case ListChangedType.PropertyDescriptorAdded:
                case ListChangedType.PropertyDescriptorDeleted:
                case ListChangedType.PropertyDescriptorChanged:
					_propertyList = _listManager.GetItemProperties();
                    break;

                default:
                    break;
            }
        }

        ///<summary>Notification that the current element changed</summary>
        void OnCurrentChanged(object sender, EventArgs args)
        {
			// GetListItem with a negative index returns the current item, so moving the position
			// can change what is drawn.
			Valid = false;
        }

		internal int DataCount
		{
			get
			{ 
                // While unbound, the chart reports one item, so a column series shows the single
                // value 1.
                if(_listManager == null)
                    return 1;

				return _listManager.Count; 
			}
		}

		internal int Position
		{
			get { return _listManager == null ? 0 : _listManager.Position; }
		}

		internal int ColumnCount
		{
			get
			{ 
                if(_propertyList == null)
                    return 0;

				return _propertyList.Count; 
			}
		}

		internal object GetListItem(int index)
		{
            if(_listManager == null)
                return null;

			// A negative index returns the current item rather than a row.
			if(index < 0)
				return _listManager.Current;

            // Rows past the end of the captured list give null, which SeriesByColumn turns into
            // its fallback value.
            if (index < _list.Count)
                return _list[index];
            return null;
		}

		internal PropertyDescriptor GetDescriptor(string name)
		{
            // A PropertyDescriptorCollection returns null for a name it does not hold.
            if(_propertyList != null)
                return _propertyList[name];

			return null;
		}

		internal PropertyDescriptor GetDescriptor(int index)
		{
            if(_propertyList != null)
                return _propertyList[index];

			return null;
		}
        #endregion

		///<summary>Clean up any resources being used</summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code
        private System.ComponentModel.IContainer components = null;

		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
        }
		#endregion
    }
}
