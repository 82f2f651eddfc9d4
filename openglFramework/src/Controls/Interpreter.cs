/*
 * Runs a list of Element steps over a token list, like a small virtual machine. Interpret takes
 * each token position in turn. For each one it walks the elements from the first and calls Execute
 * on each. The public handlers below step or jump the element cursor operation for if, else and
 * while blocks, or move the token cursor. Value handlers read two operands through
 * GetNumberOperands or GetStringOperands. Those resolve a token offset, an earlier element's
 * result, a literal or an entity variable, and the handler stores its output in current.result for
 * later elements.
 */
using System;
using System.Collections;

namespace openglFramework.Controls {
	internal class Interpreter {
		public Code code;
		public Adapter adapter;
		public ArrayList tokens;
		/// <summary>
		/// Index of the token the element list is currently applied to; operands of kind "token"
		/// are offsets from it.
		/// </summary>
		public int token;
		public int line;
		public int character;
		public bool runtime_error;
		public string description;

		/// <summary>
		/// Scratch operand values left from the last Get*Operands call; an operand whose name
		/// matches none of the handled kinds keeps the previous value.
		/// </summary>
		private string A="";
		private string B="";
		private double a=0;
		private double b=0;

		/// <summary>
		/// Index into code.elements of the element being executed; control handlers assign it
		/// directly to jump.
		/// </summary>
		private int operation;
		private Element current;
		public void Interpret() {
			description="Finished parsing!";
			token=0;
			runtime_error=false;
			while(token<tokens.Count) {
				operation=0;
				// This loop ends only when operation reaches the element count or token reaches
				// the token count, so whatever Execute runs has to change one of them for the loop
				// to finish.
				while(operation<code.elements.Count && token<tokens.Count) {
					current = (Element) code.elements[operation];
					current.Execute();
				}
				// Once the element list runs off its end, the next token position starts the list
				// again from its first element.
				token++;
			}
		}
		/// <summary>
		/// Puts both cursors at their limits so both loops in Interpret stop; the outer token++
		/// then leaves token one past the count, which still ends it.
		/// </summary>
		public void ShowRuntimeError(string d) {
			description=d;
			runtime_error=true;
			token=tokens.Count;
			operation=code.elements.Count;
		}
		public void Beginning() {
			operation++;
		}
		/// <summary>
		/// Tests the result of the element just before this one: nonzero falls into the block, zero
		/// jumps to the element after a2.element, skipping the block.
		/// </summary>
		public void EndCondition() {
			if(((Element) code.elements[operation-1]).result!=0) operation++;
			else operation=code.elements.IndexOf(current.a2.element)+1;
		}
		/// <summary>
		/// Jumps back to a1.element itself rather than past it, so the loop condition is evaluated
		/// again.
		/// </summary>
		public void EndWhileBlock() {
			operation=code.elements.IndexOf(current.a1.element);
		}
		/// <summary>
		/// With no a1.element the next element runs; otherwise execution resumes just after
		/// a1.element.
		/// </summary>
		public void EndIfBlock() {
			if(current.a1.element==null) operation++;
			else operation=code.elements.IndexOf(current.a1.element)+1;
		}
		public void EndElseBlock() {
			operation++;
		}
		/// <summary>
		/// Moves the token cursor by a1.index, so later token operands in this pass read shifted
		/// tokens; moving to or past the end also ends Interpret's loops.
		/// </summary>
		public void Advance() {
			token+=current.a1.index;
			operation++;
		}
		public void Add() {
			adapter.Add(current.index);
			adapter.xiEntities[current.index].AddRecord();
			operation++;
		}
		public void Keep() {
			adapter.xiEntities[current.index].AddRecord();
			operation++;
		}
		/// <summary>
		/// Reads a numeric field of a stored record: b, floored, picks the record (2.7 reads record
		/// 2), and a1 names the entity and variable. A string variable leaves result unchanged; a
		/// negative or too large number stops the run with an error at the element's position.
		/// </summary>
		public void Retrieve() {
			GetNumberOperands();
			int temp=(int) Math.Floor(b);
			if(temp<0) { ShowRuntimeError("This @ (retrieve) operator received a negative index"); line=current.line; character=current.column;}
			else if(temp < adapter.xiEntities[current.a1.index].records.Count) {
				if(!adapter.xiEntities[current.a1.index].variables[current.a1.jndex].is_string)
					current.result = ((Record) adapter.xiEntities[current.a1.index].records[temp]).number_set[current.a1.jndex];
			}
			else { ShowRuntimeError("This @ (retrieve) operator received a too large index"); line=current.line; character=current.column;}
			operation++;
		}
		public void AssignString() {
			GetStringOperands();
			adapter.xiEntities[current.a1.index].variables[current.a1.jndex].string_value = B;
			operation++;
		}
		public void AssignNumber() {
			GetNumberOperands();
			adapter.xiEntities[current.a1.index].variables[current.a1.jndex].number_value = b;
			operation++;
		}
		/// <summary>
		/// current.index picks the operator; 0 to 14 is one numbering shared by Arithmetic,
		/// Relational, Equality and Logical. Division by zero gives infinity or NaN as double
		/// arithmetic does, with no exception.
		/// </summary>
		public void Arithmetic() {
			GetNumberOperands();
			switch(current.index) {
				case 0: current.result = Math.Pow(a, b); break;
				case 1: current.result = a*b; break;
				case 2: current.result = a/b; break;
				case 3: current.result = a+b; break;
				case 4: current.result = a-b; break;
			}
			operation++;
		}
		/// <summary>
		/// Results are 1 for true and 0 for false, so they can feed EndCondition or Logical.
		/// </summary>
		public void Relational() {
			GetNumberOperands();
			switch(current.index) {
				case 5: if(a<b) current.result=1; else current.result=0; break;
				case 6: if(a>b) current.result=1; else current.result=0; break;
				case 7: if(a<=b) current.result=1; else current.result=0; break;
				case 8: if(a>=b) current.result=1; else current.result=0; break;
				case 9: if(a==b) current.result=1; else current.result=0; break;
				case 10: if(a!=b) current.result=1; else current.result=0; break;
			}
			operation++;
		}
		public void Equality() {
			GetStringOperands();
			switch(current.index) {
				case 11: if(A==B) current.result=1; else current.result=0; break;
				case 12: if(A!=B) current.result=1; else current.result=0; break;
			}
			operation++;
		}
		/// <summary>
		/// Any nonzero operand counts as true.
		/// </summary>
		public void Logical() {
			GetNumberOperands();
			switch(current.index) {
				case 13: if(a!=0 && b!=0) current.result=1; else current.result=0; break;
				case 14: if(a!=0 || b!=0) current.result=1; else current.result=0; break;
			}
			operation++;
		}
		/// <summary>
		/// Resolves a1 into a and a2 into b. A "token" operand is an offset from the current token:
		/// with token 3 and index 2 it reads tokens[5], and a position at or past the end gives 0.
		/// Text goes through Double.TryParse, which gives 0 when it is not a number.
		/// </summary>
		private void GetNumberOperands() {
			int index;
			if(current.a1.name=="token") {
				index = token + current.a1.index;
				if(index<tokens.Count) {
					if(((Token) tokens[index]).is_number) a = ((Token) tokens[index]).number_value;
					else Double.TryParse(((Token) tokens[index]).string_value, out a);
				}
				else a = 0;
			}
			else if(current.a1.name=="operation") a=current.a1.element.result;
			else if(current.a1.name=="number") a=current.a1.number_literal;
			else if(current.a1.name=="string") Double.TryParse(current.a1.string_literal, out a);
			else if(current.a1.name=="member") a = adapter.xiEntities[current.a1.index].variables[current.a1.jndex].number_value;

			if(current.a2.name=="token") {
				index = token + current.a2.index;
				if(index<tokens.Count) {
					if(((Token) tokens[index]).is_number) b = ((Token) tokens[index]).number_value;
					else Double.TryParse(((Token) tokens[index]).string_value, out b);
				}
				else b = 0;
			}
			else if(current.a2.name=="operation") b=current.a2.element.result;
			else if(current.a2.name=="number") b=current.a2.number_literal;
			else if(current.a2.name=="string") Double.TryParse(current.a2.string_literal, out b);
			else if(current.a2.name=="member") b = adapter.xiEntities[current.a2.index].variables[current.a2.jndex].number_value;
		}
		/// <summary>
		/// Resolves operands like GetNumberOperands, but into A and B as text: numbers go through
		/// ToString, and a token position past the end gives an empty string.
		/// </summary>
		private void GetStringOperands() {
			int index;
			if(current.a1.name=="token") {
				index = token + current.a1.index;
				if(index<tokens.Count) {
					if(!((Token) tokens[index]).is_number) A = ((Token) tokens[index]).string_value;
					else A = ((Token) tokens[index]).number_value.ToString();
				}
				else A = "";
			}
			else if(current.a1.name=="string") A=current.a1.string_literal;
			else if(current.a1.name=="number") A=current.a1.number_literal.ToString();
			else if(current.a1.name=="operation") A=current.a1.element.result.ToString();
			else if(current.a1.name=="member") A = adapter.xiEntities[current.a1.index].variables[current.a1.jndex].string_value;

			if(current.a2.name=="token") {
				index = token + current.a2.index;
				if(index<tokens.Count) {
					if(!((Token) tokens[index]).is_number) B = ((Token) tokens[index]).string_value;
					else B = ((Token) tokens[index]).number_value.ToString();
				}
				else B = "";
			}
			else if(current.a2.name=="string") B=current.a2.string_literal;
			else if(current.a2.name=="number") B=current.a2.number_literal.ToString();
			else if(current.a2.name=="operation") B=current.a2.element.result.ToString();
			else if(current.a2.name=="member") B = adapter.xiEntities[current.a2.index].variables[current.a2.jndex].string_value;
		}
	}
}
