/*
 * A Windows Forms window that edits a template in its first tab and shows a loaded data file in
 * its second. A run follows a fixed chain: the Parser reads the template lines, and only when its
 * state is not negative does the Tokenizer split the file data into the token list and the
 * Interpreter run over those tokens through the Adapter, after which the Model rebuilds its
 * display lists. The constructor hands the same Code, token list, Operators, Separators and
 * Adapter instances to parser, tokenizer and interpreter, so all three work on one shared set of
 * objects. Template edits are syntax-colored line by line as they happen.
 */
namespace openglFramework.Controls
{
    using openglFramework;
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Drawing;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Text;
    using System.Windows.Forms;

    public class Xi : Form
    {
        private IContainer components = null;
        /// <summary>
        /// Set once a data file is opened; the parse command and the token view both refuse to run
        /// until then.
        /// </summary>
        private bool file_is_loaded = false;
        /// <summary>
        /// True while the tokens match the current file and template; opening a file or editing the
        /// template clears it, so the token view tokenizes again.
        /// </summary>
        private bool file_is_tokenized = false;
        /// <summary>
        /// Character index at the top-left of the file view when the token view was built, used to
        /// scroll back when returning to plain text.
        /// </summary>
        private int first_visible_char = 0;
        private StatusStrip statusStrip1;
        private OpenFileDialog openFileDialog1;
        private RichTextBox richTextBox1;
        private ToolStripStatusLabel toolStripStatusLabel1;
        private OpenFileDialog openFileDialog2;
        private SaveFileDialog saveFileDialog1;
        private TabControl tabControl1;
        private TabPage tabPage1;
        private TabPage tabPage2;
        private RichTextBox richTextBox2;
        private Button button2;
        private MenuStrip menuStrip1;
        private ToolStripMenuItem toolStripMenuItem1;
        private ToolStripMenuItem openTemplateToolStripMenuItem;
        private ToolStripMenuItem toolStripMenuItem2;
        private ToolStripSeparator toolStripSeparator2;
        private ToolStripMenuItem saveTemplateToolStripMenuItem;
        private ToolStripMenuItem saveTemplateAsToolStripMenuItem;
        private ToolStripMenuItem fileToolStripMenuItem;
        private ToolStripMenuItem openFileToolStripMenuItem;
        private ToolStripMenuItem parseFileToolStripMenuItem;
        private Model model;
        private Parser parser = new Parser();
        /// <summary>
        /// When false, a full recolor paints all template text black and per-line recoloring is
        /// skipped.
        /// </summary>
        private bool syntax_color_shown = true;
        /// <summary>
        /// Set by the first edit after a load or save, which also appends '*' to the template tab
        /// title once; opening a template and closing the window offer to save while it is set.
        /// </summary>
        private bool template_is_changed = false;
        /// <summary>
        /// The text 'none' means the template has no file yet, so Save falls back to Save As.
        /// </summary>
        private string template_path = "none";
        private Tokenizer tokenizer = new Tokenizer();
        private Interpreter interpreter = new Interpreter();
        private Code code = new Code();
        private Adapter adapter = new Adapter();
        private Operators operators = new Operators();
        private Separators separators = new Separators();
        /// <summary>
        /// Token list shared by reference with the tokenizer and interpreter; the token view walks
        /// it, treating tokens whose text is 'newline' as line breaks.
        /// </summary>
        private ArrayList tokens = new ArrayList();

        /// <summary>
        /// Gives the Adapter the Model, builds and shows the window, then hands one shared Code,
        /// token list, Operators, Separators and Adapter to the parser, tokenizer and interpreter.
        /// </summary>
        public Xi(Model m)
        {
            this.model = m;
            this.adapter.model = this.model;
            this.InitializeComponent();
            base.Show();
            this.parser.code = this.code;
            this.parser.adapter = this.adapter;
            this.parser.operators = this.operators;
            this.parser.separators = this.separators;
            this.parser.interpreter = this.interpreter;
            this.tokenizer.tokens = this.tokens;
            this.tokenizer.operators = this.operators;
            this.tokenizer.separators = this.separators;
            this.interpreter.code = this.code;
            this.interpreter.tokens = this.tokens;
            this.interpreter.adapter = this.adapter;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout: a dark template editor whose TextChanged drives syntax coloring, a
        /// read-only file view with the token toggle button, an Xi menu (open, check on F6, save,
        /// save as), a File menu (open, parse on F5), and the closing prompt.
        /// </summary>
        private void InitializeComponent()
        {
            this.statusStrip1 = new StatusStrip();
            this.toolStripStatusLabel1 = new ToolStripStatusLabel();
            this.openFileDialog1 = new OpenFileDialog();
            this.richTextBox1 = new RichTextBox();
            this.openFileDialog2 = new OpenFileDialog();
            this.saveFileDialog1 = new SaveFileDialog();
            this.tabControl1 = new TabControl();
            this.tabPage1 = new TabPage();
            this.tabPage2 = new TabPage();
            this.button2 = new Button();
            this.richTextBox2 = new RichTextBox();
            this.menuStrip1 = new MenuStrip();
            this.toolStripMenuItem1 = new ToolStripMenuItem();
            this.openTemplateToolStripMenuItem = new ToolStripMenuItem();
            this.toolStripMenuItem2 = new ToolStripMenuItem();
            this.toolStripSeparator2 = new ToolStripSeparator();
            this.saveTemplateToolStripMenuItem = new ToolStripMenuItem();
            this.saveTemplateAsToolStripMenuItem = new ToolStripMenuItem();
            this.fileToolStripMenuItem = new ToolStripMenuItem();
            this.openFileToolStripMenuItem = new ToolStripMenuItem();
            this.parseFileToolStripMenuItem = new ToolStripMenuItem();
            this.statusStrip1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.menuStrip1.SuspendLayout();
            base.SuspendLayout();
            statusStrip1.Items.AddRange(new ToolStripItem[] { this.toolStripStatusLabel1 });
            this.statusStrip1.Location = new Point(0, 0xf4);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new Size(390, 0x16);
            this.statusStrip1.TabIndex = 1;
            this.statusStrip1.Text = "statusStrip1";
            this.toolStripStatusLabel1.ImageTransparentColor = Color.White;
            this.toolStripStatusLabel1.Name = "toolStripStatusLabel1";
            this.toolStripStatusLabel1.Size = new Size(0x25, 0x11);
            this.toolStripStatusLabel1.Text = "Empty";
            this.openFileDialog1.Title = "Open file";
            this.richTextBox1.AcceptsTab = true;
            this.richTextBox1.Anchor = ((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right;
            this.richTextBox1.BackColor = Color.FromArgb(0x21, 0x34, 0x49);
            this.richTextBox1.BorderStyle = BorderStyle.None;
            this.richTextBox1.Font = new Font("Tahoma", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.richTextBox1.ForeColor = Color.White;
            this.richTextBox1.Location = new Point(0, 0);
            this.richTextBox1.Margin = new Padding(0);
            this.richTextBox1.Name = "richTextBox1";
            this.richTextBox1.ShowSelectionMargin = true;
            this.richTextBox1.Size = new Size(0x166, 0xbc);
            this.richTextBox1.TabIndex = 2;
            this.richTextBox1.Text = "";
            this.richTextBox1.WordWrap = false;
            this.richTextBox1.TextChanged += new EventHandler(this.richTextBox1_TextChanged);
            this.openFileDialog2.Filter = "Xi templates|*.txt";
            this.openFileDialog2.Title = "Open template";
            this.saveFileDialog1.Filter = "Xi templates|*.txt";
            this.saveFileDialog1.Title = "Save template as";
            this.tabControl1.Anchor = ((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right;
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Location = new Point(12, 0x1b);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new Size(0x16e, 0xd6);
            this.tabControl1.TabIndex = 4;
            this.tabPage1.Controls.Add(this.richTextBox1);
            this.tabPage1.Location = new Point(4, 0x16);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new Padding(3);
            this.tabPage1.Size = new Size(0x166, 0xbc);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "Template - none";
            this.tabPage1.UseVisualStyleBackColor = true;
            this.tabPage2.Controls.Add(this.button2);
            this.tabPage2.Controls.Add(this.richTextBox2);
            this.tabPage2.Location = new Point(4, 0x16);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new Padding(3);
            this.tabPage2.Size = new Size(0x166, 0xbc);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "File - none";
            this.tabPage2.UseVisualStyleBackColor = true;
            this.button2.Location = new Point(0, 0);
            this.button2.Name = "button2";
            this.button2.Size = new Size(0xac, 0x17);
            this.button2.TabIndex = 2;
            this.button2.Text = "Show visible text as tokens";
            this.button2.UseVisualStyleBackColor = true;
            this.button2.Click += new EventHandler(this.button2_Click);
            this.richTextBox2.Anchor = ((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right;
            this.richTextBox2.BackColor = SystemColors.ActiveCaptionText;
            this.richTextBox2.BorderStyle = BorderStyle.None;
            this.richTextBox2.Font = new Font("Tahoma", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.richTextBox2.Location = new Point(0, 0x18);
            this.richTextBox2.Name = "richTextBox2";
            this.richTextBox2.ReadOnly = true;
            this.richTextBox2.ShowSelectionMargin = true;
            this.richTextBox2.Size = new Size(0x166, 0xa4);
            this.richTextBox2.TabIndex = 0;
            this.richTextBox2.Text = "";
            this.richTextBox2.WordWrap = false;
            this.menuStrip1.Items.AddRange(new ToolStripItem[] { this.toolStripMenuItem1, this.fileToolStripMenuItem });
            this.menuStrip1.Location = new Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.RenderMode = ToolStripRenderMode.System;
            this.menuStrip1.Size = new Size(390, 0x18);
            this.menuStrip1.TabIndex = 5;
            this.menuStrip1.Text = "menuStrip1";
            this.toolStripMenuItem1.DropDownItems.AddRange(new ToolStripItem[] { this.openTemplateToolStripMenuItem, this.toolStripMenuItem2, this.toolStripSeparator2, this.saveTemplateToolStripMenuItem, this.saveTemplateAsToolStripMenuItem });
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new Size(0x1b, 20);
            this.toolStripMenuItem1.Text = "Xi";
            this.openTemplateToolStripMenuItem.Image = Properties.Resources.OpenXi;
            this.openTemplateToolStripMenuItem.Name = "openTemplateToolStripMenuItem";
            this.openTemplateToolStripMenuItem.Size = new Size(180, 0x16);
            this.openTemplateToolStripMenuItem.Text = "Open template...";
            this.openTemplateToolStripMenuItem.Click += new EventHandler(this.openTemplateToolStripMenuItem_Click);
            this.toolStripMenuItem2.Image = Properties.Resources.Compile;
            this.toolStripMenuItem2.Name = "toolStripMenuItem2";
            this.toolStripMenuItem2.ShortcutKeys = Keys.F6;
            this.toolStripMenuItem2.Size = new Size(180, 0x16);
            this.toolStripMenuItem2.Text = "Check template";
            this.toolStripMenuItem2.Click += new EventHandler(this.toolStripMenuItem2_Click);
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new Size(0xb1, 6);
            this.saveTemplateToolStripMenuItem.Image = Properties.Resources.SaveXi;
            this.saveTemplateToolStripMenuItem.Name = "saveTemplateToolStripMenuItem";
            this.saveTemplateToolStripMenuItem.Size = new Size(180, 0x16);
            this.saveTemplateToolStripMenuItem.Text = "Save template";
            this.saveTemplateToolStripMenuItem.Click += new EventHandler(this.saveTemplateToolStripMenuItem_Click);
            this.saveTemplateAsToolStripMenuItem.Image = Properties.Resources.SaveAsXi;
            this.saveTemplateAsToolStripMenuItem.Name = "saveTemplateAsToolStripMenuItem";
            this.saveTemplateAsToolStripMenuItem.Size = new Size(180, 0x16);
            this.saveTemplateAsToolStripMenuItem.Text = "Save template as...";
            this.saveTemplateAsToolStripMenuItem.Click += new EventHandler(this.saveTemplateAsToolStripMenuItem_Click);
            this.fileToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] { this.openFileToolStripMenuItem, this.parseFileToolStripMenuItem });
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.Size = new Size(0x23, 20);
            this.fileToolStripMenuItem.Text = "File";
            this.openFileToolStripMenuItem.Image = Properties.Resources.Open;
            this.openFileToolStripMenuItem.Name = "openFileToolStripMenuItem";
            this.openFileToolStripMenuItem.Size = new Size(0x94, 0x16);
            this.openFileToolStripMenuItem.Text = "Open file...";
            this.openFileToolStripMenuItem.Click += new EventHandler(this.openFileToolStripMenuItem_Click);
            this.parseFileToolStripMenuItem.Image = Properties.Resources.Run;
            this.parseFileToolStripMenuItem.Name = "parseFileToolStripMenuItem";
            this.parseFileToolStripMenuItem.ShortcutKeys = Keys.F5;
            this.parseFileToolStripMenuItem.Size = new Size(0x94, 0x16);
            this.parseFileToolStripMenuItem.Text = "Parse file";
            this.parseFileToolStripMenuItem.Click += new EventHandler(this.parseFileToolStripMenuItem_Click);
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new Size(390, 0x10a);
            base.Controls.Add(this.tabControl1);
            base.Controls.Add(this.statusStrip1);
            base.Controls.Add(this.menuStrip1);
            base.MainMenuStrip = this.menuStrip1;
            base.Name = "Xi";
            base.ShowIcon = false;
            this.Text = "Xi";
            base.FormClosing += new FormClosingEventHandler(this.Xi_FormClosing);
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage2.ResumeLayout(false);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            base.ResumeLayout(false);
            base.PerformLayout();
        }

        /// <summary>
        /// Loads a data file as UTF-8 text into the tokenizer and the file view, and resets the
        /// view to plain-text mode.
        /// </summary>
        private void openFileToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (this.openFileDialog1.ShowDialog() == DialogResult.OK)
            {
                this.tabPage2.Text = "File - " + System.IO.Path.GetFileName(this.openFileDialog1.FileName);
                this.toolStripStatusLabel1.Text = this.openFileDialog1.FileName + " is loaded";
                FileStream stream = (FileStream) this.openFileDialog1.OpenFile();
                // The buffer is sized to the stream length and read in a single call, then decoded
                // as UTF-8.
                byte[] buffer = new byte[stream.Length];
                stream.Read(buffer, 0, (int) stream.Length);
                this.tokenizer.data = Encoding.UTF8.GetString(buffer);
                this.richTextBox2.Text = this.tokenizer.data;
                stream.Close();
                this.file_is_loaded = true;
                // New data makes earlier tokens stale, and resetting the label means the next
                // button click builds the token view.
                this.file_is_tokenized = false;
                this.button2.Text = "Show visible text as tokens";
            }
        }

        /// <summary>
        /// Offers to save unsaved changes, then loads a plain-text template, recolors it and
        /// records its path.
        /// </summary>
        private void openTemplateToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (this.template_is_changed && (MessageBox.Show("Current template is changed.\nDo you want to save the changes?", "Before you open...", MessageBoxButtons.YesNo) == DialogResult.Yes))
            {
                // May open the Save As dialog when the template has no path yet; the open dialog
                // follows either way.
                this.saveTemplateToolStripMenuItem_Click(sender, e);
            }
            if (this.openFileDialog2.ShowDialog() == DialogResult.OK)
            {
                this.richTextBox1.LoadFile(this.openFileDialog2.FileName, RichTextBoxStreamType.PlainText);
                // UpdateStatementSyntaxColor returns early while the editor is disabled, so any
                // TextChanged raised during this full recolor does no per-line work.
                this.UpdateCodeSyntaxColor();
                this.template_path = this.openFileDialog2.FileName;
                // Cleared after loading and recoloring, so an edit flag set by TextChanged from
                // the load is discarded, and the title rewrite below drops its '*'.
                this.template_is_changed = false;
                this.tabPage1.Text = "Template - " + System.IO.Path.GetFileName(this.openFileDialog2.FileName);
            }
        }

        /// <summary>
        /// Full run: needs a loaded file, parses the template, and only if the parser state is not
        /// negative tokenizes the data, interprets it and shows the interpreter's description.
        /// </summary>
        private void parseFileToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (this.file_is_loaded)
            {
                this.parser.Parse(this.richTextBox1.Lines);
                this.ShowResult();
                // ShowResult reports only state -1 as an error, while this gate stops on any
                // negative state.
                if (this.parser.state >= 0)
                {
                    // Passes false here, where the token view passes true.
                    this.tokenizer.Tokenize(false);
                    this.interpreter.Interpret();
                    this.toolStripStatusLabel1.Text = this.interpreter.description;
                    if (!this.interpreter.runtime_error)
                    {
                        // Display lists and model size are rebuilt only after a run without a
                        // runtime error.
                        this.model.FormAllDisplayLists();
                        this.model.UpdateModelSize();
                    }
                    else
                    {
                        // On a runtime error the caret moves to the template position the
                        // interpreter reports: the first character of its line plus a column
                        // offset.
                        this.richTextBox1.Select(this.richTextBox1.GetFirstCharIndexFromLine(this.interpreter.line) + this.interpreter.character, 0);
                    }
                }
            }
            else
            {
                this.toolStripStatusLabel1.Text = "No file is loaded";
            }
        }

        /// <summary>
        /// Recolors the caret's line on every edit, marks the template changed once, and
        /// invalidates the tokens so the next token view parses the edited template again.
        /// </summary>
        private void richTextBox1_TextChanged(object sender, EventArgs e)
        {
            this.UpdateStatementSyntaxColor();
            if (!this.template_is_changed)
            {
                // Guarded by the flag, so the title gets a single '*' however many edits follow.
                this.tabPage1.Text = this.tabPage1.Text + "*";
                this.template_is_changed = true;
            }
            this.file_is_tokenized = false;
        }

        /// <summary>
        /// Saves the template as plain text under a chosen name and makes that its path; cancelling
        /// the dialog changes nothing.
        /// </summary>
        private void saveTemplateAsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (this.saveFileDialog1.ShowDialog() == DialogResult.OK)
            {
                this.richTextBox1.SaveFile(this.saveFileDialog1.FileName, RichTextBoxStreamType.PlainText);
                this.template_path = this.saveFileDialog1.FileName;
                this.template_is_changed = false;
                this.tabPage1.Text = "Template - " + System.IO.Path.GetFileName(this.saveFileDialog1.FileName);
            }
        }

        /// <summary>
        /// Saves to the recorded path, or asks for one through Save As while the path is still
        /// 'none'.
        /// </summary>
        private void saveTemplateToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (this.template_path != "none")
            {
                this.richTextBox1.SaveFile(this.template_path, RichTextBoxStreamType.PlainText);
                this.template_is_changed = false;
                this.tabPage1.Text = "Template - " + System.IO.Path.GetFileName(this.template_path);
            }
            else
            {
                this.saveTemplateAsToolStripMenuItem_Click(sender, e);
            }
        }

        /// <summary>
        /// Offers to save unsaved changes; the close itself is not cancelled here, even if the Save
        /// As dialog is dismissed.
        /// </summary>
        private void Xi_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (this.template_is_changed && (MessageBox.Show("Current template is changed.\nDo you want to save the changes before exiting?", "Just one more thing...", MessageBoxButtons.YesNo) == DialogResult.Yes))
            {
                this.saveTemplateToolStripMenuItem_Click(sender, e);
            }
        }

        /// <summary>
        /// Check command: parses the template, reports the result and lists the parsed elements,
        /// whether or not parsing failed.
        /// </summary>
        private void toolStripMenuItem2_Click(object sender, EventArgs e)
        {
            this.parser.Parse(this.richTextBox1.Lines);
            this.ShowResult();
            this.code.ShowElements();
        }

        /// <summary>
        /// Colors one template line, where first is the character index of the line start. The line
        /// is reset to white, then scanned left to right; at each position the first matching rule
        /// colors its span and skips past it, and a position matching no rule advances by one.
        /// </summary>
        private void StatementSyntaxColor(int line, int first)
        {
            Statement statement = new Statement();
            statement.chars = this.richTextBox1.Lines[line];
            int length = 0;
            int position = 0;
            int token_entered = 0;
            this.richTextBox1.Select(first, this.richTextBox1.Lines[line].Length);
            this.richTextBox1.SelectionColor = Color.White;
            while (position < statement.chars.Length)
            {
                // A '#' colors everything to the end of the line, so nothing after it is checked.
                if (statement.chars[position] == '#')
                {
                    length = statement.chars.Length - position;
                    this.richTextBox1.Select(first + position, length);
                    this.richTextBox1.SelectionColor = Color.LightSteelBlue;
                    position += length;
                    continue;
                }
                // The word 'token' is tested before keywords and classes, so it always gets its
                // own color.
                if (statement.IsStringAtPosition(position, "token"))
                {
                    length = 5;
                    this.richTextBox1.Select(first + position, length);
                    this.richTextBox1.SelectionColor = Color.LimeGreen;
                    position += length;
                    continue;
                }
                if (statement.IsKeywordAtPosition(position))
                {
                    // The keyword's length comes back in statement.integer.
                    length = statement.integer;
                    this.richTextBox1.Select(first + position, length);
                    this.richTextBox1.SelectionColor = Color.Gold;
                    position += length;
                    continue;
                }
                // A class match stores statement.integer in token_entered, which the member test
                // uses for the rest of the line.
                if (statement.IsClassAtPosition(position, this.adapter))
                {
                    length = statement.extracted.Length;
                    this.richTextBox1.Select(first + position, length);
                    this.richTextBox1.SelectionColor = Color.Goldenrod;
                    position += length;
                    token_entered = statement.integer;
                    continue;
                }
                if (statement.IsClassMemberAtPosition(position, this.adapter, token_entered))
                {
                    length = statement.extracted.Length;
                    this.richTextBox1.Select(first + position, length);
                    this.richTextBox1.SelectionColor = Color.Goldenrod;
                    position += length;
                    continue;
                }
                if (statement.ExtractStringLiteralAtPosition(position))
                {
                    // The extracted text excludes the two delimiters, hence +2; for a
                    // two-character literal starting at position 4 the span is 4 characters,
                    // covering 4 to 7, and scanning resumes at 8.
                    length = statement.extracted.Length + 2;
                    this.richTextBox1.Select(first + position, length);
                    this.richTextBox1.SelectionColor = Color.DodgerBlue;
                    position += length;
                    continue;
                }
                if (statement.ExtractNumberLiteralAtPosition(position))
                {
                    length = statement.extracted.Length;
                    this.richTextBox1.Select(first + position, length);
                    this.richTextBox1.SelectionColor = Color.DodgerBlue;
                    position += length;
                    continue;
                }
                // No rule matched, so this character stays white.
                position++;
            }
        }

        /// <summary>
        /// Shows the parser's description and moves the caret to the error position when state is
        /// -1; any other state shows the success message.
        /// </summary>
        private void ShowResult()
        {
            if (this.parser.state == -1)
            {
                this.toolStripStatusLabel1.Text = this.parser.description;
                this.richTextBox1.Select(this.richTextBox1.GetFirstCharIndexFromLine(this.parser.line) + this.parser.character, 0);
            }
            else
            {
                this.toolStripStatusLabel1.Text = "Xi is pleased with your coding skills...";
            }
        }

        /// <summary>
        /// Recolors every template line, or paints all text black when coloring is off, keeping the
        /// user's selection. The editor is disabled meanwhile, which also makes
        /// UpdateStatementSyntaxColor skip, and is re-enabled and focused at the end.
        /// </summary>
        private void UpdateCodeSyntaxColor()
        {
            int first = this.richTextBox1.SelectionStart;
            int length = this.richTextBox1.SelectionLength;
            this.richTextBox1.Enabled = false;
            if (this.syntax_color_shown)
            {
                for (int line = 0; line < this.richTextBox1.Lines.Length; line++)
                {
                    int c = this.richTextBox1.GetFirstCharIndexFromLine(line);
                    this.StatementSyntaxColor(line, c);
                }
            }
            else
            {
                this.richTextBox1.SelectAll();
                this.richTextBox1.SelectionColor = Color.Black;
            }
            // Coloring moves the selection, so the saved one is restored afterwards.
            this.richTextBox1.SelectionLength = length;
            this.richTextBox1.SelectionStart = first;
            this.richTextBox1.Enabled = true;
            this.richTextBox1.Focus();
        }

        /// <summary>
        /// Recolors just the caret's line on each edit; skipped when coloring is off, when the
        /// editor has no lines, or while a full recolor has the editor disabled.
        /// </summary>
        private void UpdateStatementSyntaxColor()
        {
            if (this.syntax_color_shown && (this.richTextBox1.Enabled && (this.richTextBox1.Lines.Length > 0)))
            {
                int first = this.richTextBox1.SelectionStart;
                int length = this.richTextBox1.SelectionLength;
                // The line index is derived from the first character of the caret's line.
                int c = this.richTextBox1.GetFirstCharIndexOfCurrentLine();
                int line = this.richTextBox1.GetLineFromCharIndex(c);
                this.richTextBox1.Enabled = false;
                this.StatementSyntaxColor(line, c);
                this.richTextBox1.SelectionLength = length;
                this.richTextBox1.SelectionStart = first;
                this.richTextBox1.Enabled = true;
                this.richTextBox1.Focus();
            }
        }

        /// <summary>
        /// Toggles the file view between plain text and the tokens of the currently visible lines,
        /// choosing the mode by the button's label.
        /// </summary>
        private void button2_Click(object sender, EventArgs e)
        {
            if (this.file_is_loaded)
            {
                if (this.button2.Text == "Show visible text as tokens")
                {
                    // Parses and tokenizes only when the tokens are stale, and tokenizes only if
                    // parsing left a non-negative state; otherwise the view stays as it is.
                    if (!this.file_is_tokenized)
                    {
                        this.parser.Parse(this.richTextBox1.Lines);
                        this.ShowResult();
                        if (this.parser.state >= 0)
                        {
                            this.tokenizer.Tokenize(true);
                            this.file_is_tokenized = true;
                        }
                    }
                    if (this.file_is_tokenized)
                    {
                        // Visible lines are found from the characters under the top-left corner
                        // and at the bottom edge of the view.
                        this.first_visible_char = this.richTextBox2.GetCharIndexFromPosition(new Point(0, 0));
                        int first_visible_line = this.richTextBox2.GetLineFromCharIndex(this.richTextBox2.GetCharIndexFromPosition(new Point(0, 0)));
                        int last_visible_line = this.richTextBox2.GetLineFromCharIndex(this.richTextBox2.GetCharIndexFromPosition(new Point(0, this.richTextBox2.Height)));
                        int total_lines = 0;
                        int first_token = 0;
                        // Skips tokens until as many 'newline' tokens have passed as the first
                        // visible line index; for example, with first_visible_line 2, first_token
                        // ends just after the second newline token.
                        while (total_lines < first_visible_line)
                        {
                            if (((Token)this.tokens[first_token]).string_value == "newline")
                            {
                                total_lines++;
                            }
                            first_token++;
                        }
                        total_lines = first_visible_line;
                        int last_token = first_token;
                        while ((total_lines < last_visible_line) && (last_token < this.tokens.Count))
                        {
                            if (((Token)this.tokens[last_token]).string_value == "newline")
                            {
                                total_lines++;
                            }
                            last_token++;
                        }
                        this.richTextBox2.Clear();
                        // Each token is drawn as a gold ' | ' followed by its text in red, or by
                        // its number in dim gray for number tokens.
                        for (int token = first_token; (token < last_token) && (token < this.tokens.Count); token++)
                        {
                            if (!((Token)this.tokens[token]).is_number)
                            {
                                if (((Token)this.tokens[token]).string_value != "newline")
                                {
                                    this.richTextBox2.SelectionColor = Color.Gold;
                                    this.richTextBox2.AppendText(" | ");
                                    this.richTextBox2.SelectionColor = Color.Red;
                                    this.richTextBox2.AppendText(((Token)this.tokens[token]).string_value);
                                    continue;
                                }
                                // A newline token becomes a line break except when it is the last
                                // token in the range, so no empty line trails the view.
                                if (token < (last_token - 1))
                                {
                                    this.richTextBox2.AppendText("\n");
                                }
                                continue;
                            }
                            this.richTextBox2.SelectionColor = Color.Gold;
                            this.richTextBox2.AppendText(" | ");
                            this.richTextBox2.SelectionColor = Color.DimGray;
                            this.richTextBox2.AppendText(((Token)this.tokens[token]).number_value.ToString());
                        }
                        // The caret returns to the start, and the label now selects plain-text
                        // mode.
                        this.richTextBox2.Select(0, 0);
                        this.button2.Text = "Show file as plain text";
                    }
                }
                else if (this.button2.Text == "Show file as plain text")
                {
                    // Restores the full file text and scrolls to the character recorded when the
                    // token view was built.
                    this.richTextBox2.SelectionColor = Color.Black;
                    this.richTextBox2.Clear();
                    this.richTextBox2.AppendText(this.tokenizer.data);
                    this.richTextBox2.Select(this.first_visible_char, 0);
                    this.richTextBox2.ScrollToCaret();
                    this.button2.Text = "Show visible text as tokens";
                }
            }
            else
            {
                this.toolStripStatusLabel1.Text = "No file is loaded";
            }
        }
    }
}
