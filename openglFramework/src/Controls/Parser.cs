/*
 * Compiles a small line-based script into a flat list of Element objects in code.elements, each
 * bound to an interpreter delegate or used as a marker. Parse walks each source line with a cursor
 * kept in a shared Statement and a numeric state machine. State 1 picks a keyword or class name,
 * later states read operands, operators and member names, and state 0 requires the end of the
 * line. Each new element is inserted right after code.current, so current marks where the next one
 * goes, and blocks and expressions sit between marker elements linked to each other. When an
 * expression line ends, SolvePrecedence folds its flat run of operands and operators into nested
 * operation elements, and any error goes through ShowError, which sets state to -1.
 */
namespace openglFramework.Controls
{
    /// <summary>
    /// Holds the parse cursor and error report, plus references to the shared code list, the class
    /// adapter, the operator and separator tables and the interpreter. Parse dereferences all of
    /// these, so they must be assigned before it is called.
    /// </summary>
    internal class Parser
    {
        /// <summary>
        /// Error message text, written only by ShowError.
        /// </summary>
        public string description;
        /// <summary>
        /// Zero-based index of the source line being parsed. It is incremented only after a line
        /// finishes without error, so after a failure it still names the failing line.
        /// </summary>
        public int line;
        /// <summary>
        /// -1 after any error, 0 when only the end of the line may follow, and other positive
        /// values for the steps of the state machine in Parse.
        /// </summary>
        public int state;
        /// <summary>
        /// Cursor column at the moment of the last error, copied from statement.c.
        /// </summary>
        public int character;
        /// <summary>
        /// Shared element list and insertion cursor, reset and then filled by Parse.
        /// </summary>
        public Code code;
        /// <summary>
        /// Supplies the class table xiEntities; Parse looks up class and member names there and
        /// sets the adding and recording flags on its entries.
        /// </summary>
        public Adapter adapter;
        /// <summary>
        /// Operator table cleared at the start of Parse and extended by each 'operator' line.
        /// </summary>
        public Operators operators;
        /// <summary>
        /// Separator table cleared at the start of Parse and extended by each 'separator' line.
        /// </summary>
        public Separators separators;
        /// <summary>
        /// Source of the delegates bound to elements, such as Beginning, EndCondition, Arithmetic
        /// or AssignNumber.
        /// </summary>
        public Interpreter interpreter;
        /// <summary>
        /// One Statement reused for every line: chars holds the line text, c the cursor, and the
        /// matching helpers leave their results in extracted, integer and number.
        /// </summary>
        private Statement statement = new Statement();

        /// <summary>
        /// Parses the lines in order and stops at the first error. It then checks for a block left
        /// open, and checks that each class read with '@' is also recorded.
        /// </summary>
        public void Parse(string[] source)
        {
            // Clears what a previous Parse call left in the shared objects, including operators
            // and separators declared by an earlier script.
            code.Reset();
            adapter.Reset();
            operators.Reset();
            separators.Reset();
            line = 0;
            state = 1;
            int j;
            // j indexes classes in the final check. braces and operands are per-expression
            // counters reset by each if, while or assignment.
            int braces = 0;
            int operands = 0;
            // A negative state ends parsing at once, leaving line on the failing line.
            while ((line < source.Length) && (state >= 0))
            {
                // Each line is parsed on its own from column 0, so a statement can never span
                // lines.
                statement.chars = source[line];
                statement.c = 0;
                bool stop = false;
                state = 1;
                // stop is set once the cursor reaches the end of the line in a state where that is
                // allowed.
                while ((state >= 0) && (!stop))
                {
                    // In every state, separator characters are skipped before the state is
                    // consulted. A '#' moves the cursor to the end of the line, so comments and
                    // blank lines fall through to the end-of-line checks.
                    if (statement.IsSeparator(statement.c))
                        statement.c++;
                    else if ((statement.c < statement.chars.Length) && (statement.chars[statement.c] == '#'))
                        statement.c = statement.chars.Length;
                    else
                        switch (state)
                        {
                            case 0: // end of statement
                                // Text left after a complete statement is an error; for example
                                // 'end x' fails here once 'end' has been consumed.
                                if (statement.c == statement.chars.Length)
                                {
                                    stop = true;
                                }
                                else ShowError("End of line expected");
                                break;
                            // Keywords are tested before class names and in this order, so the
                            // first keyword that matches wins over a class of the same spelling.
                            case 1: // beginning of statement (PARSE)
                                // An empty or comment-only line produces no element.
                                if (statement.c == statement.chars.Length)
                                {
                                    stop = true;
                                }
                                else if (statement.IsStringAtPosition(statement.c, "operator"))
                                {
                                    // Skips the 8 characters of 'operator'. State 2 then reads the
                                    // symbol being declared.
                                    statement.c += 8;
                                    state = 2;
                                }
                                else if (statement.IsStringAtPosition(statement.c, "separator"))
                                {
                                    statement.c += 9;
                                    state = 3;
                                }
                                else if (statement.IsStringAtPosition(statement.c, "while"))
                                {
                                    // Inserts three markers after current: beginning, end
                                    // condition and end while block. End condition links back to
                                    // beginning (a1) and forward to the block end (a2). The block
                                    // end links back to beginning, which is how the loop returns
                                    // to its condition. current stays on beginning, so the
                                    // condition is inserted between beginning and end condition.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("beginning", new Do(interpreter.Beginning)));
                                    code.elements.Insert((code.current + 1), new Element("end condition", new Do(interpreter.EndCondition)));
                                    code.elements.Insert((code.current + 2), new Element("end while block", new Do(interpreter.EndWhileBlock)));
                                    ((Element)code.elements[(code.current + 1)]).a1.element = ((Element)code.elements[code.current]);
                                    ((Element)code.elements[(code.current + 1)]).a2.element = ((Element)code.elements[(code.current + 2)]);
                                    ((Element)code.elements[(code.current + 2)]).a1.element = ((Element)code.elements[code.current]);
                                    // braces counts open minus close braces and operands counts the operands, both
                                    // for this condition only.
                                    braces = 0;
                                    operands = 0;
                                    statement.c += 5;
                                    state = 100;
                                }
                                else if (statement.IsStringAtPosition(statement.c, "if"))
                                {
                                    // Uses the same three markers as while, but the block end's a1
                                    // starts null; an else later points it at the else block end.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("beginning", new Do(interpreter.Beginning)));
                                    code.elements.Insert((code.current + 1), new Element("end condition", new Do(interpreter.EndCondition)));
                                    code.elements.Insert((code.current + 2), new Element("end if block", new Do(interpreter.EndIfBlock)));
                                    ((Element)code.elements[(code.current + 1)]).a1.element = ((Element)code.elements[code.current]);
                                    ((Element)code.elements[(code.current + 1)]).a2.element = ((Element)code.elements[(code.current + 2)]);
                                    ((Element)code.elements[(code.current + 2)]).a1.element = null;
                                    braces = 0;
                                    operands = 0;
                                    statement.c += 2;
                                    state = 100;
                                }
                                else if (statement.IsStringAtPosition(statement.c, "else"))
                                {
                                    // An else is accepted only when the very next element is an
                                    // 'end if block', that is, when current sits at the end of the
                                    // if body or at its end condition.
                                    if (((code.current + 1) < code.elements.Count) && (((Element)code.elements[(code.current + 1)]).name == "end if block"))
                                    {
                                        // Moves onto the 'end if block' and inserts 'end else
                                        // block' after it. The else body then goes between the two
                                        // markers, and the if block end links to the else block
                                        // end.
                                        code.current += 1;
                                        code.elements.Insert((code.current + 1), new Element("end else block", new Do(interpreter.EndElseBlock)));
                                        ((Element)code.elements[code.current]).a1.element = ((Element)code.elements[(code.current + 1)]);
                                        statement.c += 4;
                                        // Nothing may follow else on its line.
                                        state = 0;
                                    }
                                    else ShowError("This else needs an if (sob)");
                                }
                                else if (statement.IsStringAtPosition(statement.c, "end"))
                                {
                                    // Moves current onto the next element, which must be one of
                                    // the three block end markers. Body statements were inserted
                                    // before that marker, so stepping onto it closes the block and
                                    // later statements follow it. Any other element, or none at
                                    // all, is reported as having no open block.
                                    code.current += 1;
                                    if (code.current >= code.elements.Count)
                                        ShowError("All blocks prior to this end keyword are already closed");
                                    else if (((Element)code.elements[code.current]).name == "end if block")
                                    {
                                        statement.c += 3;
                                        state = 0;
                                    }
                                    else if (((Element)code.elements[code.current]).name == "end else block")
                                    {
                                        statement.c += 3;
                                        state = 0;
                                    }
                                    else if (((Element)code.elements[code.current]).name == "end while block")
                                    {
                                        statement.c += 3;
                                        state = 0;
                                    }
                                    else ShowError("All blocks prior to this end keyword are already closed");
                                }
                                else if (statement.IsStringAtPosition(statement.c, "advance"))
                                {
                                    // advance becomes a single element whose a1.index receives the
                                    // token count read in state 25.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("advance", new Do(interpreter.Advance)));
                                    statement.c += 7;
                                    state = 25;
                                }
                                else if (statement.IsStringAtPosition(statement.c, "add"))
                                {
                                    // add and keep share state 30, which reads the class name.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("add", new Do(interpreter.Add)));
                                    statement.c += 3;
                                    state = 30;
                                }
                                else if (statement.IsStringAtPosition(statement.c, "keep"))
                                {
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("keep", new Do(interpreter.Keep)));
                                    statement.c += 4;
                                    state = 30;
                                }
                                else if (statement.IsClassAtPosition(statement.c, adapter))
                                {
                                    // A line starting with a class name is an assignment.
                                    // Beginning and end assignment markers are inserted, with end
                                    // assignment linking back to beginning. current then moves up
                                    // one and the target member is inserted there, pushing end
                                    // assignment after it, so the member sits between the two
                                    // markers.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("beginning", new Do(interpreter.Beginning)));
                                    code.elements.Insert((code.current + 1), new Element("end assignment", null));
                                    ((Element)code.elements[(code.current + 1)]).a1.element = ((Element)code.elements[code.current]);
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("member", null));
                                    ((Element)code.elements[code.current]).a1.index = statement.integer;
                                    braces = 0;
                                    operands = 1;
                                    // statement.extracted holds the class name matched by
                                    // IsClassAtPosition, and statement.integer its index in
                                    // xiEntities.
                                    statement.c += statement.extracted.Length;
                                    // State 40 demands a dot, 41 a member of that class, and 42 an
                                    // '=' sign.
                                    state = 40;
                                }
                                else ShowError("Beginning of statement expected");
                                break;
                            case 2: // operator reading
                                if (statement.c == statement.chars.Length) ShowError("Unexpected end of line");
                                else
                                {
                                    // Reads the run of separator or operator characters at the
                                    // cursor and adds it to the table as it is; state 0 then
                                    // rejects anything after it.
                                    statement.ExtractSeparatorsOrOperatorsAtPosition(statement.c);
                                    operators.Add(statement.extracted);
                                    statement.c += statement.extracted.Length;
                                    state = 0;
                                }
                                break;
                            case 3: // separator reading
                                if (statement.c == statement.chars.Length) ShowError("Unexpected end of line");
                                else
                                {
                                    statement.ExtractSeparatorsOrOperatorsAtPosition(statement.c);
                                    separators.Add(statement.extracted);
                                    statement.c += statement.extracted.Length;
                                    state = 0;
                                }
                                break;
                            case 25: // advance tokens
                                // advance needs an integer right after the keyword, apart from
                                // skipped separators.
                                if (statement.IsIntegerAtPosition(statement.c))
                                {
                                    ((Element)code.elements[code.current]).a1.index = statement.integer;
                                    statement.c += statement.extracted.Length;
                                    state = 0;
                                }
                                else ShowError("Number of tokens (positive integer) expected");
                                break;
                            case 30: // add and keep
                                if (statement.c == statement.chars.Length) ShowError("Unexpected end of line");
                                else if (statement.IsClassAtPosition(statement.c, adapter))
                                {
                                    ((Element)code.elements[code.current]).index = statement.integer;
                                    // Marks the class as recorded, which the final check requires
                                    // for any class read with '@'. The class index goes into the
                                    // element's own index, not into a1.
                                    adapter.xiEntities[statement.integer].adding = true;
                                    statement.c += statement.extracted.Length;
                                    state = 0;
                                }
                                else ShowError("Class name expected");
                                break;
                            case 40: // object names
                                if (statement.c == statement.chars.Length) ShowError("Unexpected end of line");
                                else if (statement.chars[statement.c] == '.')
                                {
                                    statement.c++;
                                    state = 41;
                                }
                                else ShowError(". (dot) operator expected");
                                break;
                            case 41: // class member names
                                // The member name is looked up among the members of the class
                                // stored in a1.index; on success a1.jndex gets its member index.
                                // On failure the message names that class.
                                if (statement.c == statement.chars.Length) ShowError("Unexpected end of line");
                                else if (statement.IsClassMemberAtPosition(statement.c, adapter, ((Element)code.elements[code.current]).a1.index))
                                {
                                    ((Element)code.elements[code.current]).a1.jndex = statement.integer;
                                    statement.c += statement.extracted.Length;
                                    state = 42;
                                }
                                else ShowError(adapter.xiEntities[((Element)code.elements[code.current]).a1.index].name + " variable name expected");
                                break;
                            case 42:
                                // After the target member, only '=' may follow.
                                if (statement.c == statement.chars.Length) ShowError("Unexpected end of line");
                                else if (statement.chars[statement.c] == '=')
                                {
                                    // '=' becomes an operator element with index 100 and a null
                                    // delegate, which SolvePrecedence later replaces with
                                    // AssignNumber or AssignString. An operator is reduced only
                                    // when the operators two places away have an index at least as
                                    // large, so the assignment waits for any operator on its right
                                    // with an index below 100.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("operator", null));
                                    ((Element)code.elements[code.current]).index = 100;
                                    ((Element)code.elements[code.current]).line = line;
                                    ((Element)code.elements[code.current]).column = statement.c;
                                    statement.c += 1;
                                    state = 100;
                                }
                                else ShowError("= operator expected");
                                break;
                            // Expects an operand or '('. Each operand adds one to operands. A '(' stays
                            // in state 100 so that nested braces can follow.
                            case 100: // expression reading
                                if (statement.c == statement.chars.Length) ShowError("Unexpected end of line");
                                else if (statement.chars[statement.c] == '(')
                                {
                                    // An open brace becomes a 'brace' element, which
                                    // SolvePrecedence treats as a barrier; braces counts it so the
                                    // end of the line can check balance.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("brace", null));
                                    braces += 1;
                                    statement.c += 1;
                                    state = 100;
                                }
                                else if (statement.IsStringAtPosition(statement.c, "token"))
                                {
                                    // A plain 'token' refers to relative index 0; state 103 may
                                    // replace this with the number after a dot.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("token", null));
                                    ((Element)code.elements[code.current]).index = 0;
                                    operands += 1;
                                    statement.c += 5;
                                    state = 102;
                                }
                                else if (statement.ExtractStringLiteralAtPosition(statement.c))
                                {
                                    // The cursor skips the extracted text plus two more
                                    // characters, the delimiters around the literal.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("string", null));
                                    ((Element)code.elements[code.current]).string_literal = statement.extracted;
                                    operands += 1;
                                    statement.c += (statement.extracted.Length + 2);
                                    state = 101;
                                }
                                else if (statement.ExtractNumberLiteralAtPosition(statement.c))
                                {
                                    // number_literal takes the parsed value from statement.number,
                                    // while the cursor advances by the length of its source text.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("number", null));
                                    ((Element)code.elements[code.current]).number_literal = statement.number;
                                    operands += 1;
                                    statement.c += statement.extracted.Length;
                                    state = 101;
                                }
                                else if (statement.IsClassAtPosition(statement.c, adapter))
                                {
                                    // A class operand then passes through states 104 to 106 to
                                    // read '.member' and an optional '@'.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("member", null));
                                    ((Element)code.elements[code.current]).a1.index = statement.integer;
                                    operands += 1;
                                    statement.c += statement.extracted.Length;
                                    state = 104;
                                }
                                else ShowError("Operand or '(' expected");
                                break;
                            case 101:
                                // Reaching the end of the line in state 101 is the only way an
                                // expression can finish, so conditions and assignments are
                                // completed here.
                                if (statement.c == statement.chars.Length)
                                {
                                    // At least two operands are required, so a lone condition such
                                    // as "if token" with a single operand is
                                    // rejected. For an assignment, the target member counts as one
                                    // of the two operands. For example, "a.b = 3" gives operands = 2
                                    // here, because operands starts at 1 for the target.
                                    if (operands >= 2)
                                    {
                                        if (braces == 0)
                                        {
                                            // state is set to 0 first so the end-of-line check
                                            // stops the line, unless SolvePrecedence reports an
                                            // error and sets it to -1.
                                            state = 0;
                                            // current steps onto the end condition or end
                                            // assignment marker, which SolvePrecedence takes as
                                            // the end of the expression. The index it returns is
                                            // where current stays for the following statements.
                                            code.current += 1;
                                            code.current = SolvePrecedence();
                                        }
                                        else if (braces < 0) ShowError("Too many close braces - ')'");
                                        else ShowError("Too many open braces - '('");
                                    }
                                    else ShowError("This expression requires at least two operands");
                                }
                                else if (statement.chars[statement.c] == ')')
                                {
                                    // A close brace is also a 'brace' element. braces may drop
                                    // below zero partway through a line; balance is checked only
                                    // at the end of the line.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("brace", null));
                                    braces -= 1;
                                    statement.c += 1;
                                    state = 101;
                                }
                                else if (statement.IsArithmeticOperatorAtPosition(statement.c))
                                {
                                    // Each operator element stores statement.integer as its index,
                                    // which SolvePrecedence compares to decide which operator
                                    // binds first. It also stores the line and column for type
                                    // errors. Arithmetic and logical matches advance the cursor
                                    // one character.
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("operator", new Do(interpreter.Arithmetic)));
                                    ((Element)code.elements[code.current]).index = statement.integer;
                                    ((Element)code.elements[code.current]).line = line;
                                    ((Element)code.elements[code.current]).column = statement.c;
                                    statement.c += 1;
                                    state = 100;
                                }
                                else if (statement.IsRelationalOperatorAtPosition(statement.c))
                                {
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("operator", new Do(interpreter.Relational)));
                                    ((Element)code.elements[code.current]).index = statement.integer;
                                    ((Element)code.elements[code.current]).line = line;
                                    ((Element)code.elements[code.current]).column = statement.c;
                                    // Relational matches always advance the cursor two characters.
                                    statement.c += 2;
                                    state = 100;
                                }
                                else if (statement.IsEqualityOperatorAtPosition(statement.c))
                                {
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("operator", new Do(interpreter.Equality)));
                                    ((Element)code.elements[code.current]).index = statement.integer;
                                    ((Element)code.elements[code.current]).line = line;
                                    ((Element)code.elements[code.current]).column = statement.c;
                                    // Equality matches also advance the cursor two characters.
                                    statement.c += 2;
                                    state = 100;
                                }
                                else if (statement.IsLogicalOperatorAtPosition(statement.c))
                                {
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("operator", new Do(interpreter.Logical)));
                                    ((Element)code.elements[code.current]).index = statement.integer;
                                    ((Element)code.elements[code.current]).line = line;
                                    ((Element)code.elements[code.current]).column = statement.c;
                                    statement.c += 1;
                                    state = 100;
                                }
                                else ShowError("Operator or ')' expected");
                                break;
                            case 102: // operate with tokens
                                // After 'token', a dot introduces a relative index. Anything else,
                                // including the end of the line, moves to state 101 without
                                // consuming input.
                                if (statement.c == statement.chars.Length) state = 101;
                                else if (statement.chars[statement.c] == '.')
                                {
                                    statement.c++;
                                    state = 103;
                                }
                                else
                                {
                                    state = 101;
                                }
                                break;
                            case 103: // operate with relative tokens
                                if (statement.c == statement.chars.Length) ShowError("Unexpected end of line");
                                else if (statement.IsIntegerAtPosition(statement.c))
                                {
                                    ((Element)code.elements[code.current]).index = statement.integer;
                                    // Replaces the default relative index 0 set in state 100.
                                    statement.c += statement.extracted.Length;
                                    state = 101;
                                }
                                else ShowError("Relative token index expected");
                                break;
                            case 104:
                                // A class used in an expression must be followed by '.member'.
                                if (statement.c == statement.chars.Length) ShowError("Unexpected end of line");
                                else if (statement.chars[statement.c] == '.')
                                {
                                    statement.c++;
                                    state = 105;
                                }
                                else ShowError(". (dot) operator expected");
                                break;
                            case 105: // class member names in expressions
                                if (statement.c == statement.chars.Length) ShowError("Unexpected end of line");
                                else if (statement.IsClassMemberAtPosition(statement.c, adapter, ((Element)code.elements[code.current]).a1.index))
                                {
                                    ((Element)code.elements[code.current]).a1.jndex = statement.integer;
                                    statement.c += statement.extracted.Length;
                                    state = 106;
                                }
                                else ShowError(adapter.xiEntities[((Element)code.elements[code.current]).a1.index].name + " variable name expected");
                                break;
                            case 106:
                                // After a member operand, an optional '@' inserts a Retrieve
                                // operator, and another operand must follow. Any other character,
                                // or the end of the line, goes to state 101 without consuming
                                // input.
                                if (statement.c == statement.chars.Length) state = 101;
                                else if (statement.chars[statement.c] == '@')
                                {
                                    // Flags the class as read through '@' for the check at the end
                                    // of Parse. The index -1 is below any operator index that is
                                    // zero or more, so the retrieval is reduced before such
                                    // neighbours.
                                    adapter.xiEntities[((Element)code.elements[code.current]).a1.index].recording = true;
                                    code.current += 1;
                                    code.elements.Insert(code.current, new Element("operator", new Do(interpreter.Retrieve)));
                                    ((Element)code.elements[code.current]).index = -1;
                                    ((Element)code.elements[code.current]).line = line;
                                    ((Element)code.elements[code.current]).column = statement.c;
                                    statement.c += 1;
                                    state = 100;
                                }
                                else
                                {
                                    state = 101;
                                }
                                break;
                        }
                }
                // On an error the line counter stays on the failing line.
                if (state >= 0) line++;
            }
            // Steps past the last element placed. If an element still follows it, a block was
            // opened but never closed.
            code.current += 1;

            if (state >= 0)
                if (code.current < code.elements.Count)
                {
                    // After a full pass line equals source.Length, so decrementing it makes the
                    // error name the last source line.
                    line--;
                    if (((Element)code.elements[code.current]).name == "end if block") ShowError("End of if block expected");
                    else if (((Element)code.elements[code.current]).name == "end else block") ShowError("End of else block expected");
                    else if (((Element)code.elements[code.current]).name == "end while block") ShowError("End of while block expected");
                    else ShowError("Inexplicable surplus of elements");
                }

            // Runs only after a successful parse, when state is not negative. A class read with '@' must also
            // appear in an add or keep, otherwise no records exist to retrieve. The error is
            // reported against the last line of the source.
            j = 0;
            while ((state >= 0) && (j < adapter.xiEntities.Length))
            {
                // Only the first offending class is reported, because ShowError makes state
                // negative and the loop ends.
                if ((!adapter.xiEntities[j].adding) && (adapter.xiEntities[j].recording))
                {
                    line--;
                    ShowError(adapter.xiEntities[j].name + " records can not be used if they are not recorded using 'add' or 'keep'");
                }
                j++;
            }
        }
        /*		SOLVE 		*/
        private int SolvePrecedence()
        {
            // Turns the flat run of operands, operators and braces between a beginning marker and
            // the end marker at code.current into operation elements. It reduces one operator at a
            // time and restarts the scan after each change. An operator is reduced when neither
            // neighbour is a brace and each operator two places away has an index no smaller than
            // its own, so lower indexes bind first and equal ones reduce left to right. Finished
            // sub-operations are parked just after beginning, in the order they were built.
            Element clear;
            Element root, left, right;

            // end is the end condition or end assignment marker, and its a1 points to the matching
            // beginning.
            Element end = ((Element)code.elements[code.current]);
            Element beginning = end.a1.element;
            bool stop = false;
            // start is the first element of the expression. It moves right each time a finished
            // operation is parked in front of the part still being reduced.
            int start = (code.elements.IndexOf(beginning) + 1);

            int n = start;
            // Operand types: 0 for number, 1 for string, 2 for token. An operation result counts
            // as 0.
            int leftType = 0;
            int rightType = 0;

            // Example, assuming '+' has an index below 100: for 'c.v = 2 + 3' the run is member,
            // =, 2, +, 3. '=' is skipped because '+' two places right has a lower index, and '+'
            // is reduced into an operation holding 2 and 3. On the restart '=' has the member and
            // that operation as neighbours and is reduced, and the '+' operation moves to start,
            // leaving operation(+), operation(=), end assignment.
            while (!stop)
            {
                // A condition keeps its beginning and end condition markers; the loop simply
                // stops.
                if (((Element)code.elements[n]).name == "end condition")
                    stop = true;
                else if (((Element)code.elements[n]).name == "end assignment")
                {
                    // For an assignment, the last element before end assignment is the final
                    // operation. Both markers are removed and that operation becomes end, so its
                    // index is returned and the next statement goes after it.
                    clear = ((Element)code.elements[(n - 1)]);
                    code.elements.Remove(beginning);
                    code.elements.Remove(end);
                    end = clear;
                    stop = true;
                }
                else if (((Element)code.elements[n]).name == "operator")
                {
                    // An operator touching a brace waits until the braces around that operand
                    // group have been removed.
                    if (((Element)code.elements[(n - 1)]).name != "brace")
                        if (((Element)code.elements[(n + 1)]).name != "brace")
                        {
                            root = (Element)code.elements[n];
                            // n-2 and n+2 hold the operators on the far side of each operand, if
                            // any. Markers or operands found there count as non-operators and do
                            // not block the reduction.
                            if (((((Element)code.elements[(n - 2)]).name != "operator") || ((((Element)code.elements[(n - 2)]).name == "operator") && (((Element)code.elements[(n - 2)]).index >= root.index))))
                                if (((((Element)code.elements[(n + 2)]).name != "operator") || ((((Element)code.elements[(n + 2)]).name == "operator") && (((Element)code.elements[(n + 2)]).index >= root.index))))
                                {
                                    left = (Element)code.elements[(n - 1)];
                                    right = (Element)code.elements[(n + 1)];
                                    // The operator element itself becomes the operation node and
                                    // keeps its delegate, index, line and column.
                                    root.name = "operation";

                                    // a1.name records the operand kind, which tells which field
                                    // holds the operand: element, index, string_literal,
                                    // number_literal, or index with jndex.
                                    root.a1.name = left.name;
                                    if (left.name == "operation")
                                    {
                                        // A nested operation is not dropped. It moves to start,
                                        // ahead of the expression still being reduced, and start
                                        // advances so later scans skip it.
                                        root.a1.element = left;
                                        code.elements.Remove(left);
                                        code.elements.Insert(start, left);
                                        start++;
                                        leftType = 0;
                                    }
                                    else if (left.name == "token")
                                    {
                                        // A token's relative index is copied into a1.index.
                                        root.a1.index = left.index;
                                        code.elements.Remove(left);
                                        leftType = 2;
                                    }
                                    else if (left.name == "string")
                                    {
                                        root.a1.string_literal = left.string_literal;
                                        code.elements.Remove(left);
                                        leftType = 1;
                                    }
                                    else if (left.name == "number")
                                    {
                                        root.a1.number_literal = left.number_literal;
                                        code.elements.Remove(left);
                                        leftType = 0;
                                    }
                                    else if (left.name == "member")
                                    {
                                        root.a1.index = left.a1.index;
                                        root.a1.jndex = left.a1.jndex;
                                        code.elements.Remove(left);
                                        // A member's type comes from the class table: 1 for a
                                        // string member, 0 otherwise.
                                        leftType = adapter.xiEntities[root.a1.index].variables[root.a1.jndex].is_string ? 1 : 0;
                                    }

                                    // The right operand is taken the same way into a2, with its
                                    // own type in rightType.
                                    root.a2.name = right.name;
                                    if (right.name == "operation")
                                    {
                                        root.a2.element = right;
                                        code.elements.Remove(right);
                                        code.elements.Insert(start, right);
                                        start++;
                                        rightType = 0;
                                    }
                                    else if (right.name == "token")
                                    {
                                        root.a2.index = right.index;
                                        code.elements.Remove(right);
                                        rightType = 2;
                                    }
                                    else if (right.name == "string")
                                    {
                                        root.a2.string_literal = right.string_literal;
                                        code.elements.Remove(right);
                                        rightType = 1;
                                    }
                                    else if (right.name == "number")
                                    {
                                        root.a2.number_literal = right.number_literal;
                                        code.elements.Remove(right);
                                        rightType = 0;
                                    }
                                    else if (right.name == "member")
                                    {
                                        root.a2.index = right.a1.index;
                                        root.a2.jndex = right.a1.jndex;
                                        code.elements.Remove(right);
                                        rightType = adapter.xiEntities[root.a2.index].variables[root.a2.jndex].is_string ? 1 : 0;
                                    }

                                    // Index 100 is the '=' of an assignment. The left operand, the
                                    // target member, selects number or string assignment.
                                    if (root.index == 100)
                                    {
                                        if (leftType == 0) root.Execute = new Do(interpreter.AssignNumber);
                                        else root.Execute = new Do(interpreter.AssignString);
                                    }
                                    else if ((root.index != 11) && (root.index != 12))
                                    {
                                        // Operators other than indexes 11 and 12 reject string
                                        // operands. Indexes 11 and 12 reject number operands
                                        // instead, including operation results, which count as
                                        // numbers.
                                        if ((leftType == 1) || (rightType == 1))
                                        {
                                            // stop ends the scan at once, and statement.c is moved
                                            // to the operator's column so ShowError records it as
                                            // the error position; line still names the line being
                                            // parsed.
                                            stop = true;
                                            statement.c = root.column;
                                            ShowError("This operator can not have strings as operands");
                                        }
                                    }
                                    else if ((leftType == 0) || (rightType == 0))
                                    {
                                        stop = true;
                                        statement.c = root.column;
                                        ShowError("This operator can not have numbers as operands");
                                    }
                                    // Each reduction restarts the scan from start, because the
                                    // removals shifted the positions of the remaining elements.
                                    n = start;
                                }
                                else n++;
                            else n++;
                        }
                        else n++;
                    else n++;
                }
                else if (((Element)code.elements[n]).name == "brace")
                    n++;
                else
                {
                    // An operand or finished operation with a brace on each side is a fully
                    // reduced group. Both braces are removed, the later one first so the earlier
                    // index stays valid, and the scan restarts. For '(2 + 3) * 4', '+' is reduced
                    // first, then its braces go, and only then can '*' be reduced.
                    if ((((Element)code.elements[(n - 1)]).name == "brace") && (((Element)code.elements[(n + 1)]).name == "brace"))
                    {
                        code.elements.RemoveAt(n + 1);
                        code.elements.RemoveAt(n - 1);
                        n = start;
                    }
                    else n++;
                }
            }
            // For a condition this is the end condition marker, so body statements are inserted
            // after it; for an assignment it is the final operation.
            return code.elements.IndexOf(end);
        }
        /// <summary>
        /// Records the cursor column and message and sets state to -1, which ends the loops in
        /// Parse.
        /// </summary>
        private void ShowError(string d)
        {
            character = statement.c;
            description = d;
            state = -1;
        }
    }
}
