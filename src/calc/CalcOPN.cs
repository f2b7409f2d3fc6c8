using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Globalization;
namespace calc
{
	internal class CalcOPN
	{
	#region Constants
		
		// Константы переменные и массивы

		public const uint ComStart = 123; // Начало строки комментариев
		public const uint ComEnd = 125; // Конец строки комментариев
		public const uint PRCL = 0;     // Приоритет команды для переменной
		public const uint PEqual = 1;     // Приоритет команды для команды со смыслом =
		public const uint PPlusMinus = 3; // Приоритет команд [+,-]
		public const uint PMulDiv = 4;    // Приоритет команд [*,/]
		public const uint PuPlusMinus = 5;// Приоритет команд [-,+] унарных
		public const uint PFun = 6;       // Приоритет команд для функций
		public const uint PBr = 7;        // Приоритет команд для скобок
		public const uint PSTO = 0;       // Приоритет команды для записи в регистр памяти
		public const uint PStopPause = 8; // Приоритет команд [Stop,Continue]
		
		// Таблица операторов.

		public const uint LB = 42;         //  (  - открывающая скобка или управляющая последовательность.
		public const uint RB = 43;         //  )  - закрывающая скобка.
		public const uint Equal = 44;      //  =  - оператор присваивания.
		public const uint Pause = 45;      //  ;  - разделитель для вывода 

		public const uint Comma = 46;      //  ,/:  - разделитель аргументов

		public const uint Number_Error = 5;     // Ошибка в числе
		public const uint Error_Trans = 6;      // Ошибка трансляции
		public const uint Unknown_Function = 7; // Неизвестная функция
		public const uint LB_Absent = 8;        // Отсутствует левая скобка
		public const uint RB_Absent = 9;        // Отсутствует правая скобка
		public const uint Variable_Error = 10;  // Ошибка переменной
		public const uint Sintax_Error = 11;    // Синтаксическая ошибка
		public const uint Argument_Error = 12;  // Ошибка аргументов в функции
		
		// Таблица лексем
		
		public const uint OldTokenSeparator = 0; // Разделитель или начало
		public const uint OldTokenNumber = 1;    // Число
		public const uint OldTokenFunction = 2;  // Функция
		public const uint OldTokenVar = 3;       // Переменная
		public const uint OldTokenOp = 4;        // Оператор
		public const uint OldTokenRB = 5;        // )
		public const uint OldTokenEq = 6;        // =

		// Код разделителя аргументов в функции
		public const char SeparatorArgumentInFunction = ':';  // ':' или ','
		
		// Константы для таблиц
		public const uint ProgN = 4096; // кол-во ячеек для таблицы компилированных команд

		public const uint RegN = 999; // Кол-во ячеек в регистрах памяти
		public const uint MaskReg = 0x0FFFFFFF; // Маска для ргистров памяти

		// Операторы

		public const uint STO = 0xF0000000; // Запись в регистр памяти
		public const uint RCL = 0xE0000000; // Чтение из регистра памяти

		public const uint Stop = 0; // конец программы
		public const uint Nop = 1; //  1 - пустая операция

		public const uint Pi = 2; //  3.14 - пи

		public const uint Plus = 3; // +
		public const uint Minus = 4; // -
		public const uint Mul = 5; // *
		public const uint Div = 6; // /

		public const uint uPlus = 7; // Унарный +
		public const uint uMinus = 8; // Унарный -

		// Фунцкии арифметики

		public const uint Pow = 9; // x^y - возведение в степень.
		public const uint Sqr = 10; // sqr(x) - x^2.
		public const uint Sqrt = 11; // sqrt(x) - корень квадратный.
		public const uint Swap = 12; // Обменять местами верхние элементы стека
		public const uint Dup = 13; // Дублировать верхний элемент стека.

		// Стандартные функции

		public const uint Exp = 14; // exp(x) - экспонента
		public const uint Ln = 15; // ln(x) - натуральный ложирифм
		public const uint Ext = 16; // ext(x) - 10^x - возведение 10 в степень x. 
		public const uint Log10 = 17; // log10(x) = десятичный логирифм

		public const uint Sin = 18; // sin(x) - синус
		public const uint Cos = 19; // cos(x) - косинус
		public const uint Tan = 20; // tan(x) - танегснс
		public const uint Ctg = 21; // ctg(x) - котанегнс

		public const uint ASin = 22; // asin(x) - arcsin x(арксинус)
		public const uint ACos = 23; // acos(x) - arccos x(аркосинус)
		public const uint ATan = 24; // atan(x) - arctg x(арктангенс)
		public const uint ACtg = 25; // actg(x) - arcctg x(арккотангенс)

		public const uint Sinh = 26; // sinh(x) - гиперболический синус
		public const uint Cosh = 27; // cosh(x) - гиперболический косинус
		public const uint Tanh = 28; // tanh(x) - гиперболический тангенс

		public const uint ASinh = 29; // arcsinh(x) = ln(x+sqrt(x^2+1))
		public const uint ACosh = 30; // arccosh(x) = ln(x+sqrt(x^2-1))
		public const uint ATanh = 31; // arctanh(x) = 1/2 ln((1+x)/(1-x))

		public const uint Abs = 32; // Мудуль (абсолютное значение)

		// Раздел финансовых функций

		public const uint Proc = 33; // Расчет процентов по цене и сумме
		public const uint FvaPre = 34; // Расчет Будущей стоимости ануитета пренумерандо
		public const uint PvaPre = 35; // Расчет Приведенной стоимости ануитета пренумерандо
		public const uint FvaPost = 36; // Расчет Будущей стоимости ануитета постнумерандо
		public const uint PvaPost = 37; // Расчет Приведенной стоимости ануитета постнумерандо
		public const uint CProc = 38; // Расчет сложных процентов по начисленной и конечной сумме
		public const uint OProc = 39; // Расчет обычных процентов по цене, проценту и времени
		public const uint MProc = 40; // Расчет сложных процентов по цене,проценту и колич. начислений в году
		public const uint PVC = 41; // Приведенная стоимость по цене, проценту и колич. лет

		public const uint OpEndOPN = 41;// Конец списка операций

		// Код ошибки

		public const uint OK = 0;
		public const uint Unknown_Command = 1; // Неизвестная команда
		public const uint Reg_Out = 2; // Выход за границу регистров
		public const uint Stack_Empty = 3; // Пустой стек

		public const uint Result_Infinity = 4; // Результат вычислений не определен
		#endregion Constants
		#region Variables
		// Входная строка
		public string in_s;
		public string Error_Str;
		public int SP_Er_Str;
		// Таблицы
		public uint[] Token;          // Таблица лексем
		public uint SP_Token;         // Индекс таблицы лексем

		public uint SP_Reg;           // Индекс регистра памяти
		
		public string[] Var; // Строки переменые
		public uint[] Var_Index;		  // Таблица Индексов переменных
		public uint SP_Var;		          // Индекс стека переменных

		uint OldToken;                // Таблица разделителей
		public string[,] Error_Text;

		#endregion Variables
		#region CalcOPN_Variables
		public uint error;
		public uint SP_er;
		
		public double[] Reg;
		public uint[] Prog;
		public Stack<double> stack;
		
		public uint SP;
		public double Result;
		public bool Program_End;
		public bool RadianGradusFlag;
		public uint SP_Compile;
		#endregion CalcOPN_Variables
		#region Methods
		#region Translate
		// Проверка кол-ва скобок
		
		bool CheckBrackets()
		{
			int LB_n = 0;
			int RB_n = 0;
			int Diff;
			int ln;
			bool err = false;
			ln = in_s.Length;
			foreach(char c in in_s)
			{
				if(c == '(')
				{
					LB_n++;
				}
				if(c == ')')
				{
					RB_n++;
				}
			}
			Diff = LB_n - RB_n;
			// Only the counts are compared, not the order, so ")(" passes here; the error position
			// is set to the last character.
			if(Diff > 0)
			{
				error = RB_Absent;
				SP_Er_Str = ln-1;
				err = true;
			}
			if(Diff < 0)
			{
				error = LB_Absent;
				SP_Er_Str = ln-1;
				err = true;
			}
			return err;
		}

		
		// Проверка является ли элемент строкой комментариев
		bool IsTokenComment(string _s,int _i,out int _j)
		{
			bool found = false;
			_j = 0;
			int ln = _s.Length;
			int i = _i;
			// ComStart and ComEnd are the codes of '{' and '}'.
			if(_s[i] == ComStart)
			{
				found = true;
				// Skips up to and including the closing '}'; if the comment is never closed the
				// loop stops at the end of the string.
				while(_s[i] != ComEnd)
				{
					i++;
					_j++;
					if(i == ln)
					{
						break;
					}
				}

			}
			
			return found;
		}
		
		//---------------------------------------
		bool IsTokenLetter(uint c)
		{
			// Операторы англ. и русск. языков
			if (c >= 97 && c <= 122 || c >= 1072 && c <= 1103) return true;
			return false;
		}

		//---------------------------------------
		// Проверка является ли элемент переменной
		bool IsTokenVariable(string _s,int _i,out int _j,out string _sv)
		{
			uint c,sc;
			bool found = false;
			_sv = "";
			_j = 0;
			int i,ln;
			ln = _s.Length; // длина входной строки
			c = _s[_i];
			if (!IsTokenLetter(c)) return found; // если первый символ не буквенный => выход
			for (i = _i + 1; i < ln; i++) // цикл по всем символам
			{
				c = _s[i]; // очередной символ
				_j = i - _i; // длина строки
				// Names may continue with digits and Latin or Cyrillic lowercase letters; the
				// input is lowercased before this, so uppercase never reaches here.
				if(c >= 48 && c <= 57 || IsTokenLetter(c))
				{
					continue;
				}
				break;
			}
			_j = i - _i; // длина имени, также когда имя стоит в конце строки
			try
			{
				sc = i < ln ? _s[i] : 0u; // символ за концом строки (0 в конце строки)
			}
			catch(IndexOutOfRangeException)
			{
				error = Error_Trans; // Ошибка трансляции
				return found;
			}
			// A letter run followed by '(' is rejected here and left to IsTokenFunction.
			if(sc == '(') return found; // это имя функции
			_sv = _s.Substring(_i,_j); // получаем строку функции
			found = true;
			return found;
		}

		//---------------------------------------
		// Проверка является ли элемент функцией
		bool IsTokenFunction(string _s,int _i,out int _j,out string _sf)
		{
			uint c,sc;
			bool found = false;
			_sf = "";
			_j = 0;
			int i,ln;
			ln = _s.Length; // длина входной строки
			c = _s[_i];
			// Function names are Latin only, unlike variable names, which may also be Cyrillic.
			if (c < 97 || c > 122) return found; // если первый символ не функционального типа => выход
			for (i = _i + 1; i < ln; i++) // цикл по всем символам
			{
				c = _s[i]; // очередной символ
				_j = i - _i; // длина строки
				if(c >= 48 && c <= 57 || c >= 97 && c <= 122)
				{
					continue;
				}
				break;
			}
			try
			{
				sc = i < ln ? _s[i] : 0u; // символ за концом строки (0 в конце строки)
			}
			catch(IndexOutOfRangeException)
			{
				error = Error_Trans; // Ошибка трансляции
				return found;
			}
			// Same test as in IsTokenVariable: only a name directly followed by '(' is a function
			// name.
			if(sc != '(') return found; // это не имя функции
			_sf = _s.Substring(_i,_j); // получаем строку функции
			found = true;
			return found;
		}

		
		//---------------------------------------
		// Проверка является ли элемент числом
		bool IsTokenNumber(string _s,int _i,out int _j,out double _rn)
		{
			uint c,sc; // код символа
			bool found = false;
			_rn = 0;
			_j = 0; // длина введенного числа
			int i;
			int ln;
			ln = _s.Length; // длина входной строки
			c = _s[_i];
			if (c < 48 || c > 57) return found; // если первый символ не цифра => выход
			// идем по строке
			for (i = _i; i < ln; i++)
			{
				c = _s[i]; // символ из входной строки
				if (c >= 48 && c <= 57 || c == NumberFormatInfo.CurrentInfo.NumberDecimalSeparator[0]||c == 101)
				{
					if(c == 101)
					{
						try
						{
							sc = _s[i+1]; // символ после экспоненты
						}
						catch(IndexOutOfRangeException)
						{
							error = Error_Trans; // Ошибка трансляции
							return found;
						}
						// A '-' or '+' after an 'e' is the exponent's sign and is pulled into the
						// number, e.g. "1e-5" is read as one literal.
						if(sc == '-' || sc == '+')
						{
							i++;
						}
					}
				}
				else break; 
			}
			_j = i - _i;
			string s = _s.Substring(_i,_j);
			try		
			{
				_rn = Convert.ToDouble(s);
				found = true;
			}
			catch(Exception ex) when (ex is FormatException || ex is OverflowException)
			{
				error = Number_Error; // Ошибка в числе
				found = false;
			}
			return found;
		}
		
		//---------------

		// Перевод входной строки в таблицы
		public void StrToToken()
		{
			uint c; // код символа
			int j = 0;
			double r = 0;
			string vs = "";
			string funs = "";
			uint RegAdrInd = 0;
			
			// Таблица скобочных приоритетов
			Stack<int> Pr_Stack = new Stack<int>();
			Stack<int> LB_Stack = new Stack<int>();
			int Level_LB = 0;
			
			int ln,i;
			// Выделяем память для таблиц
			try
			{
				Var = new string[RegN];
				Var_Index = new uint[RegN];
				
				Token = new uint[ProgN];
				Reg = new double[RegN];
				Prog = new uint[ProgN];
			}
			catch
			{
				
				MessageBox.Show("Calc: Out memory !","Error !",MessageBoxButtons.OK,
				                         MessageBoxIcon.Asterisk,MessageBoxDefaultButton.Button1);
				Application.Exit();
				// Нет памяти
			}
			
			
			// Lowercasing makes function and variable names case-insensitive; all later scanning
			// uses ss, while error text is cut from in_s.
			string ss = in_s.ToLower(); // перевод в нижний регистрр
			ln = ss.Length; // длина входной строки
			// проверка кол-ва скобок
			CheckBrackets();
			if(error != OK) return;
			OldToken = OldTokenSeparator;
			Error_Str = "";
			SP_Token = 0;
			SP_Reg = 0;
			SP_Var = 0;
			SP_Er_Str = 0;
			try
			{
				for (i = 0; i < ln; i++)
				{
					c = ss[i]; // очередной символ в нижнем регистре
					if (IsTokenComment(ss,i,out j))
					{
						// пропускаем строку комментариев
						i = i + j;
						continue;
					}
					else if (IsTokenNumber(ss,i,out j,out r))
					{
						// является ли число
						if(error != OK) return;
						
						// A number may only follow an operator, a separator or '='; this rejects
						// input like "2 3" or "x 3".
						if(OldToken != OldTokenOp && OldToken != OldTokenSeparator && OldToken != OldTokenEq)
						{
							error = Sintax_Error; // Синтаксическая ошибка
							SP_Er_Str = i;
							return;
						}
						// Every literal gets its own register, and the token stream only holds RCL
						// with that register index; Reg and the token table must be sized for the
						// longest input.
						Reg[SP_Reg] = r; // пишем в стек регистров
						Token[SP_Token++] = RCL | SP_Reg; // число в таблицу лексем
						SP_Reg++; // увеличиваем индекс
						// The loop adds 1 again, so i ends on the last character of the number.
						i = i + j - 1; // увеличиваем итератор входной строки
						OldToken = OldTokenNumber; // класс последней лексемы - число
						continue;
					}
					else if (IsTokenFunction(ss,i,out j,out funs))
					{
						// Проверка является ли элемент функцией
						Pr_Stack.Push(Level_LB);
						Level_LB = 0;
						if(OldToken != OldTokenOp && OldToken != OldTokenSeparator && OldToken != OldTokenEq)
						{
							error = Sintax_Error; // Синтаксическая ошибка
							SP_Er_Str = i;
							return;
						}
						i = i + j-1; // увелчививаем итератор входной строки
						OldToken = OldTokenFunction; // класс последней лексемы - функция
						switch(funs)
						{
							// The value pushed to LB_Stack is the number of arguments the function
							// expects; each ':' lowers it by one and the closing ')' must bring it
							// to exactly zero.
							case "sin"   :  LB_Stack.Push(1);Token[SP_Token++]= Sin; break;
							case "cos"   :  LB_Stack.Push(1);Token[SP_Token++]= Cos; break;
							case "tan"   :  LB_Stack.Push(1);Token[SP_Token++]= Tan; break;
							case "ctg"   :  LB_Stack.Push(1);Token[SP_Token++]= Ctg; break;
							case "asin"  :  LB_Stack.Push(1);Token[SP_Token++]= ASin; break;
							case "acos"  :  LB_Stack.Push(1);Token[SP_Token++]= ACos; break;
							case "atan"  :  LB_Stack.Push(1);Token[SP_Token++]= ATan; break;
							case "actg"  :  LB_Stack.Push(1);Token[SP_Token++]= ACtg; break;
							case "exp"   :  LB_Stack.Push(1);Token[SP_Token++]= Exp; break;
							case "ext"   :  LB_Stack.Push(1);Token[SP_Token++]= Ext; break;
							case "ln"    :  LB_Stack.Push(1);Token[SP_Token++]= Ln; break;
							case "log10" :  LB_Stack.Push(1);Token[SP_Token++]= Log10; break;
							case "sqrt"  :  LB_Stack.Push(1);Token[SP_Token++]= Sqrt; break;
							case "sqr"   :  LB_Stack.Push(1);Token[SP_Token++]= Sqr; break;
							case "abs"   :  LB_Stack.Push(1);Token[SP_Token++]= Abs; break;
							case "sinh"  :  LB_Stack.Push(1);Token[SP_Token++]= Sinh; break;
							case "cosh"  :  LB_Stack.Push(1);Token[SP_Token++]= Cosh; break;
							case "tanh"  :  LB_Stack.Push(1);Token[SP_Token++]= Tanh; break;
							case "asinh" :  LB_Stack.Push(1);Token[SP_Token++]= ASinh; break;
							case "acosh" :  LB_Stack.Push(1);Token[SP_Token++]= ACosh; break;
							case "atanh" :  LB_Stack.Push(1);Token[SP_Token++]= ATanh; break;
							// proc takes 2 arguments, the annuity and compound forms 3, oproc and
							// mproc 4; these counts must match the number of pops in Continue for
							// each code.
							case "proc"  :  LB_Stack.Push(2);Token[SP_Token++]= Proc; break;
							case "fvapre":  LB_Stack.Push(3);Token[SP_Token++]= FvaPre; break;
							case "pvapre":  LB_Stack.Push(3);Token[SP_Token++]= PvaPre; break;
							case "fvapost": LB_Stack.Push(3);Token[SP_Token++]= FvaPost; break;
							case "pvapost": LB_Stack.Push(3);Token[SP_Token++]= PvaPost; break;
							case "cproc" :  LB_Stack.Push(3);Token[SP_Token++]= CProc; break;
							case "oproc" :  LB_Stack.Push(4);Token[SP_Token++]= OProc; break;
							case "mproc" :  LB_Stack.Push(4);Token[SP_Token++]= MProc; break;
							case "pvc" :  LB_Stack.Push(3);Token[SP_Token++]= PVC; break;
							default: error = Unknown_Function; SP_Er_Str = i; return;
						}
						continue;
					}
					else if (IsTokenVariable(ss,i,out j,out vs))
					{
						// Проверяем является ли элемент переменной
						RegAdrInd = SP_Reg;
						if(OldToken != OldTokenOp && OldToken != OldTokenSeparator && OldToken != OldTokenEq)
						{
							error = Sintax_Error; // Синтаксическая ошибка
							SP_Er_Str = i;
							return;
						}
						OldToken = OldTokenVar; // класс последней лексемы - переменная
						i = i + j-1; // продвигаем итератор входной строки
						try
						{
							c = i + 1 < ln ? ss[i+1] : 0u; // символ после имени переменной (0 в конце строки)
						}
						catch(InvalidOperationException)
						{
							error = Variable_Error; // ошибка переменной
							SP_Er_Str = i;
							return;
						}
						// 61 is '='; the name and its register are stored here, but Var_Index and
						// the counters only advance when '=' itself is handled.
						if(c == 61)
						{// после этой переменной идет символ =
							bool known = false;
							for(j = 0; j < RegN;j++)
							{
								if(vs == Var[j])
								{// если был символ =, но эта переменная уже была использована, 
									// то запишем ее в тот же регистр
									RegAdrInd = Var_Index[j];
									known = true;
									break;
								}
							}
							if(known) continue;
							Var[SP_Var] = vs; // пишем имя переменной в таблицу строк переменных
							continue;
						}
						// после переменной НЕТ символа = (это чтение переменной)
						// проверяем была ли уже использована эта переменная
						bool found = false;
						// A name read without '=' must have been assigned earlier in the same
						// input, otherwise it is a Variable_Error.
						for(j = 0; j < RegN; j++)
						{
							if(vs == Var[j])
							{
								Token[SP_Token++] = RCL | Var_Index[j];
								found = true;
								break;
							}
						}
						if(found)continue;
						// неправильное имя переменной
						error = Variable_Error;
						SP_Er_Str = i;
						return;
					}
					
					switch (c)
					{
						case 10: // перевод строки
							continue;
						case 13: // возврат каретки
							continue;
						case 32: // пробел
							continue;
						// 58 is ':', the argument separator; the count on LB_Stack must stay above
						// zero after it, so a function cannot get more arguments than it declares.
						case 58: // :
							try
							{
								j = LB_Stack.Pop();
								j--;
								if(j <= 0) 
								{
									error = Argument_Error;
									SP_Er_Str = i;
									return;
								}
								LB_Stack.Push(j);
							}
							catch(InvalidOperationException)
							{
								error = Argument_Error;
								SP_Er_Str = i;
								return;
							}
							// OldToken is reset to the separator class so the next argument may
							// start with a number, name or sign.
							Token[SP_Token++] = Comma; OldToken = OldTokenSeparator;
							break;
						case 59 : // ; - пауза
							// A ';' directly after '=' would leave the assignment without a value.
							if(OldToken == OldTokenEq)
							{
								error = Sintax_Error;
								SP_Er_Str = i;
								return;
							}
							Token[SP_Token++] = Pause; OldToken = OldTokenSeparator;
							break;
						case 40 : // ( - левая скобка
							if(OldToken == OldTokenNumber)
							{
								error = Sintax_Error;
								SP_Er_Str = i;
								return;
							}
							Level_LB++;
							Token[SP_Token++] = LB; OldToken = OldTokenSeparator; break;
						case 41  : // ) - правая скобка
							// When the depth returns to zero this ')' closes a function call; for
							// plain brackets outside a function the stacks are empty and the
							// exception is ignored.
							Level_LB--;
							if(Level_LB == 0)
							{
								// Достигли конца вложенной функции
								// Проверка на кол-во аргументов
								try
								{
									Level_LB = Pr_Stack.Pop();
									j = LB_Stack.Pop();
									j--;
									// After the last argument the count must drop to exactly zero;
									// too few arguments leave it above zero.
									if(j != 0)
									{
										error = Argument_Error; // Ошибка аргументов в функции
										SP_Er_Str = i;
										return;
									}
								}
								catch(InvalidOperationException)
								{
								}
							}
							Token[SP_Token++] = RB; 
							OldToken = OldTokenRB; break;
						case 61: // = - оператор присваивания
							// STO carries the register chosen when the variable name was read; a
							// fresh register is only claimed if it was still SP_Reg.
							Token[SP_Token++] = STO | RegAdrInd;
							if(SP_Reg == RegAdrInd)
							{
								// Binds the name stored in Var[SP_Var] to its register, then
								// advances both counters so the next new name and literal get new
								// slots.
								Var_Index[SP_Var] = SP_Reg;
								SP_Reg++; SP_Var++;
							}
							
							OldToken = OldTokenEq; break;
						case 43 : // знаки операций
							if(OldToken == OldTokenOp)
							{
								error = Sintax_Error;
								SP_Er_Str = i;
								return;
							}
							OldToken = OldTokenOp;
							if(SP_Token == 0) // положительное число
							{
								// если первый символ 
								Token[SP_Token++] = uPlus;
								break;
							}
							if (SP_Token >= 1)
								c = Token[SP_Token - 1]; // берем предыдущее слово
							// After '(', any store, ';' or ':' a sign is unary; any word at or
							// above STO counts here because RCL sits below STO. After a number
							// (RCL) it is binary.
							if(c == LB || c >= STO || c == Pause || c == Comma)
							{
								// унарный плюс
								Token[SP_Token++] = uPlus;
								break;
							}
							// бинарный плюс
							Token[SP_Token++] = Plus;
							break;
						case 45 : // знак минус
							if(OldToken == OldTokenOp)
							{
								error = Sintax_Error;
								SP_Er_Str = i;
								return;
							}
							OldToken = OldTokenOp;
							if(SP_Token == 0) // отрицательное число
							{
								// если первый символ
								Token[SP_Token++] = uMinus;
								break;
							}
							
							// Same unary test as for '+'; "-2" at the start or "(-2" gives uMinus,
							// "3-2" gives Minus.
							if (SP_Token >= 1) c = Token[SP_Token - 1]; // берем предыдущее слово
							if(c == LB || c >= STO || c == Pause || c == Comma)
							{
								// унарный минус
								Token[SP_Token++] = uMinus;
								break;
							}
							// бинарный минус
							Token[SP_Token++] = Minus;
							break;
						case 42 : // знак *
							if(OldToken == OldTokenOp)
							{
								error = Sintax_Error;
								SP_Er_Str = i;
								return;
							}
							Token[SP_Token++] = Mul;
							OldToken = OldTokenOp;
							break;
						case 47: // знак деления
							if(OldToken == OldTokenOp)
							{
								error = Sintax_Error;
								SP_Er_Str = i;
								return;
							}
							Token[SP_Token++] = Div;
							OldToken = OldTokenOp;
							break;
						case 94: // знак ^ - возведение в степень
							if(OldToken == OldTokenOp)
							{
								error = Sintax_Error;
								SP_Er_Str = i;
								return;
							}
							Token[SP_Token++] = Pow;
							OldToken = OldTokenOp;
							break;
						default:
							// Any other character stops translation with Unknown_Command at its
							// position.
							OldToken = OldTokenOp; // встретился неизвестный символ
							error = Unknown_Command;
							SP_Er_Str = i;
							return;
					}
				}
			}
			catch(IndexOutOfRangeException)
			{
				MessageBox.Show("Calc: Out memory !","Error !",MessageBoxButtons.OK,
				                         MessageBoxIcon.Asterisk,MessageBoxDefaultButton.Button1);
				error = Sintax_Error;
				return;
			}
			error = OK;
			return;
		}
		#endregion Translate
		#region CalcOPN_Methods

		//-------------------
		public double Eval(string _in_s)
		{
			in_s = _in_s;
			error = OK;
			StrToToken();
			if(error != OK)
			{
				// Error_Str holds the input up to and including the character where the error was
				// found.
				Error_Str = in_s.Substring(0,SP_Er_Str + 1);
				return Result;
			}
			Compile();
			if(error != OK)
			{
				Error_Str = in_s.Substring(0,SP_Er_Str + 1);
				return Result;
			}
			Work();
			return Result;
		}

		
		//---------------
		public double RadianToGradus(double f)
		{
			return f * 180.0 / Math.PI;
		}

		
		//-----------------
		public double GradusToRadian(double f)
		{
			return f * Math.PI / 180.0;
		}

		
		//---------------------
		public double ConvertAngles(double f)
		{
			// RadianGradusFlag true means radians; false converts degree input to radians before
			// sin, cos, tan and ctg.
			if(!RadianGradusFlag)return GradusToRadian(f);
			return f;
		}

		
		//--------------------------
		public double ConvertToAngles(double f)
		{
			// Inverse trig results are turned back into degrees when the flag is false, e.g.
			// asin(1) gives 90.
			if(!RadianGradusFlag)return RadianToGradus(f);
			return f;
		}

		
		//--------------------
		public void OPN_Clear()
		{
			SP = 0;
			error = OK;
			Result = 0;
			Program_End = false;
		}

		
		//-------------------
		public uint SetError(uint _er,uint _SP)
		{
			error = _er;
			SP_er = _SP;
			return error;
		}

		//-------------------
		public CalcOPN()
		{
			in_s = "";
			Error_Str = "";
			// Rows are the languages (0 Russian, 1 English); columns are the error codes 0..12, so
			// the code is the column index.
			Error_Text = new string[2,13]
			{
				//Russian
				{ "Все нормально",
				 "Неизвестная команда",
				 "Выход за границы массива регистров памяти ",
				 "Выход за границы стека.",
				 "Результат не определен",
				 "Ошибка в числе",
				 "Ошибка трансляции",
				 "Неизвестная функция",
				 "Отсутствует левая скобка",
				 "Отсутствует правая скобка",
				 "Ошибка переменной",
				 "Синтаксическая ошибка",
				 "Ошибка аргументов в функции"
				},
					// English
				{ "All is normal",
				 "The unknown command",
				 "Exit for borders of a file of the registers of memory",
				 "Exit for borders of the stack.",
				 "The result is not determined",
				 "Mistake among",
				 "Mistake of compilation",
				 "Unknown function",
				 "There is no left bracket",
				 "There is no right bracket",
				  "Mistake variable",
				  "Syntactic mistake",
				  "Mistake of arguments in function"
				}
			};

			stack = new Stack<double>();
			// Starts in radian mode.
			RadianGradusFlag = true;
		}
		
		//--------------------
		
		// запуск интерпретатора
		public uint Work()
		{
			OPN_Clear(); // сброс стека
			return Continue(); // запуск кода
		}
		
		//--------------------
		
		// запуск интерпретатора
		public uint Continue()
		{
			double e = 0,r1 = 0,r2 = 0,percent;
			double price,period,yearunit,discount_sum,year,FutureVal,number;
        	int i; 
			// Continue always starts from an empty stack, so values are not carried across a ';'
			// pause.
			stack.Clear(); // сброс стека
			error = OK;
			uint _n;
			// Runs from SP until Stop; a Pause also ends the loop after SP has moved past it, so a
			// later Continue resumes at the next part.
			while((_n = Prog[SP])!= Stop) // цикл по всем словам
			{
				if(_n == Proc)
				{
					try
					{
						discount_sum = stack.Pop();
						price = stack.Pop();
					}
					catch(InvalidOperationException)
					{
						return SetError(Stack_Empty,SP);
					}
					// Percentage of one number in another, e.g. proc(200:50) = 50*100/200 = 25.
					e = discount_sum * 100.0 / price;
					stack.Push(e);
					SP++;
					continue;
				}
				if(_n == FvaPre)
				{
					try
					{
						
						// Arguments are popped in reverse order; the last one written is the top
						// of the stack. Rates are given in percent and divided by 100.
						period = stack.Pop();
						percent = stack.Pop()/100;
						price = stack.Pop();
					}
					catch(InvalidOperationException)
					{
						return SetError(Stack_Empty,SP);
					}
					// Annuity-due future value, e.g. price 100, 10 %, 2 periods:
					// 100*(1.21-1)/0.1*1.1 = 231. A zero rate divides by zero.
					e = price * (Math.Pow(1 + percent, period) - 1) / percent * (1 + percent);
					stack.Push(e);
					SP++;
					continue;
				}
				if(_n ==PvaPre)
				{
					try
					{
						year     = stack.Pop();
						percent  = stack.Pop()/100;
						FutureVal= stack.Pop();

					}
					catch(InvalidOperationException)
					{
						return SetError(Stack_Empty,SP);
					}
					e = 0;
					// Sums payments discounted for periods 1..year; a year below 1 gives 0. The
					// factor (1+percent) below shifts them to the start of each period.
					for(i = 1; i <= year; i++)
					{
						e += FutureVal / ( Math.Pow(1 + percent,i) );
					}
					e = (1 + percent) * e;
					stack.Push(e);
					SP++;
					continue;
				}
				if(_n == FvaPost)
				{
					try
					{
						period   = stack.Pop();
						percent  = stack.Pop()/100;
						price = stack.Pop();
					}
					catch(InvalidOperationException)
					{
						return SetError(Stack_Empty,SP);
					}
					// Ordinary annuity future value, e.g. 100, 10 %, 2 periods: 100*(1.21-1)/0.1 =
					// 210.
					e = price * (Math.Pow(1 + percent,period) - 1) / percent;
					stack.Push(e);
					SP++;
					continue;
				}
				if(_n == PvaPost)
				{
					try
					{
						year     = stack.Pop();
						percent  = stack.Pop()/100;
						FutureVal= stack.Pop();
					}
					catch(InvalidOperationException)
					{
						return SetError(Stack_Empty,SP);
					}
					e = 0;
					for(i = 1; i <= year; i++)
					{
						e += FutureVal / ( Math.Pow(1 + percent,i) );
					}
					stack.Push(e);
					SP++;
					continue;
				}
				if(_n == CProc)
				{
					try
					{
						period   = stack.Pop();
						percent  = stack.Pop()/100;
						price    = stack.Pop();
					}
					catch(InvalidOperationException)
					{
						return SetError(Stack_Empty,SP);
					}
					// Compound growth, e.g. 100 at 10 % over 2 periods = 121.
					e = price * Math.Pow(1 + percent,period);
					stack.Push(e);
					SP++;
					continue;
				}
				if(_n == OProc)
				{
					try
					{
						yearunit = stack.Pop();
						percent  = stack.Pop()/100;
						year     = stack.Pop();
						price    = stack.Pop();
					}
					catch(InvalidOperationException)
					{
						return SetError(Stack_Empty,SP);
					}
					// Simple interest, with time as year/yearunit, e.g. 100, 90, 10 %, 360:
					// 100*(1+0.1*90/360) = 102.5.
					e = price * (1+ percent * year/yearunit);
					stack.Push(e);
					SP++;
					continue;
				}
				if(_n == MProc)
				{
					try
					{
						number   = stack.Pop();
						yearunit = stack.Pop();
						percent  = stack.Pop()/100;
						price    = stack.Pop();
					}
					catch(InvalidOperationException)
					{
						return SetError(Stack_Empty,SP);
					}
					// Compounding yearunit times a year for number years, e.g. 100, 10 %, 2, 1:
					// 100*1.05^2 = 110.25.
					e = price * Math.Pow(1 + percent / yearunit,yearunit * number);
					stack.Push(e);
					SP++;
					continue;
				}
				if(_n == PVC)
				{
					try
					{
						number   = stack.Pop();
						percent  = stack.Pop()/100;
						price    = stack.Pop();
					}
					catch(InvalidOperationException)
					{
						return SetError(Stack_Empty,SP);
					}
					// Present value, e.g. 121 at 10 % over 2 years = 100.
					e = price / Math.Pow(1 + percent,number);
					stack.Push(e);
					SP++;
					continue;
				}
				// Numbers and variable reads are encoded as RCL | register index; the range
				// RCL..STO-1 marks a load, so the low 28 bits (MaskReg) hold the register number.
				if(_n >= RCL && _n < STO)
				{
					// загрузка регистра
					uint n = _n & MaskReg; // регистр
					if(n >= RegN)
					{
						// регистр вышел за диапазон
						return SetError(Reg_Out,SP);
					}
					r1 = Reg[n]; // число в регистре
					stack.Push(r1); // положить число в стек
					SP++;
					continue; // продолжить
				}
				// Any word at or above STO is a store; the index is again the low 28 bits, and the
				// value is only peeked, so it stays on the stack for the rest of the expression.
				if(_n >= STO)
				{
					// запись в регистр
					
					uint n = _n & MaskReg; // регистр
					if(n >= RegN)
					{
						// регистр вышел за диапазон
						return SetError(Reg_Out,SP);
					}
					
					try
					{
						// Peek rather than Pop keeps "a=5+1" leaving 6 on the stack as the
						// expression result as well as in register a.
						r1 = stack.Peek(); // взять верхний элемент стека
					}
					catch(InvalidOperationException)
					{
						return SetError(Stack_Empty,SP);
					}
					Reg[n] = r1; // записать в регистр
					SP++;
					continue; // продолжить
				}
				switch(_n)
				{
						// Операции из двух элементов
						// Результат кладется на вершину стека
					case Plus: // +
					case Minus: // -
					case Mul: // *
					case Div: // /
					case Pow: // возведение в степень
						
						try
						{
							// The top of the stack is the right operand, so for "8-2" r1 is 8 and
							// r2 is 2.
							r2 = stack.Pop(); // выталкиваем верхний элемент стека
							r1 = stack.Pop(); // выталкиваем следующий элемент стека
						}
						catch(InvalidOperationException)
						{
							return SetError(Stack_Empty,SP);
						}
						switch(_n)
						{
							case Plus : e = r1 + r2; break; // слолжение
							case Minus : e = r1 - r2; break; // вычитание
							case Mul : e = r1 * r2; break; // умножение
							// Division by zero yields an infinity or NaN, not an error code.
							case Div : e = r1 / r2; break; // деление
							case Pow : e = Math.Pow(r1 ,r2); break; // возведение в степень
						}
						stack.Push(e); // записываем в стек результат .  на вершину стека
						break;
					// Однаарные операторы
					case uMinus : // унарный минус
					case Sqr: // sqr(x) - x^2.
					case Sqrt: // sqrt(x) - корень квадратный
					case Dup : // Дублировать верхний элемент стека.
					case Exp : // exp(x) - экспонента
					case Ln:  // натуральный ложирифм
					case Ext: // 10^x - возведение 10 в степень x
					case Log10: // десятичный логирифм
					case Sin : // sin(x) - синус
					case Cos : // cos(x) - косинус
					case Tan : // tan(x) - танегснс
					case Ctg : // ctg(x) - котанегнс
					case ASin: // asin(x) - arcsin x(арксинус)
					case ACos: // acos(x) - arccos x(аркосинус)
					case ATan: // atan(x) - arctg x(арктангенс)
					case ACtg: // actg(x) - arcctg x(арккотангенс)
					case Sinh: // sinh(x) - гиперболический синус
					case Cosh: // cosh(x) - гиперболический косинус
					case Tanh: // tanh(x) - гиперболический тангенс
					case ASinh: // arcsinh(x) = ln(x+sqrt(x^2+1))
					case ACosh: // arccosh(x) = ln(x+sqrt(x^2-1))
					case ATanh: // arctanh(x) = 1/2 ln((1+x)/(1-x))
					case Abs : // Мудуль (|x|)
						try
						{
							r1 = stack.Pop();
						}
						catch(InvalidOperationException)
						{
							return SetError(Stack_Empty,SP);
						}
						switch(_n)
						{
							case Dup : stack.Push(r1); stack.Push(r1); break;
							case uMinus : stack.Push(-r1); break; // унарный минус
							case Sqr :  stack.Push(r1 * r1); break; // квадрат
							case Sqrt : stack.Push(Math.Sqrt(r1)); break; // Квадратный корень
							case Exp :  stack.Push(Math.Exp(r1)); break; // Экспонента
							case Ln :   stack.Push(Math.Log(r1)); break; // натуральный ложирифм
							case Ext:   stack.Push(Math.Pow(10,r1)); break; // 10^x - возведение 10 в степень x
							case Log10: stack.Push(Math.Log10(r1)); break; // десятичный логирифм
							case Sin :  stack.Push(Math.Sin(ConvertAngles(r1))); break; // Синус
							case Cos :  stack.Push(Math.Cos(ConvertAngles(r1))); break; // Косинус
							case Tan :  stack.Push(Math.Tan(ConvertAngles(r1))); break; // Тангенс
							case Ctg :  stack.Push(1 / Math.Tan(ConvertAngles(r1))); break; // Котангенс
							case ASin:  stack.Push(ConvertToAngles(Math.Asin(r1))); break; // arcsin x(арксинус)
							case ACos:  stack.Push(ConvertToAngles(Math.Acos(r1))); break; // arccos x(аркосинус)
							case ATan:  stack.Push(ConvertToAngles(Math.Atan(r1))); break; // arctg x(арктангенс)
							// Computed as atan(1/x), so negative x gives a negative result.
							case ACtg:  stack.Push(ConvertToAngles(Math.Atan(1 / r1))); break; // arcctg x(арккотангенс)
							case Sinh:  stack.Push((Math.Exp(r1)-Math.Exp(-r1)) / 2.0); break; // гиперболический синус
							case Cosh:  stack.Push((Math.Exp(r1)+Math.Exp(-r1)) / 2.0); break; // гиперболический косинус
							case Tanh:  stack.Push((Math.Exp(r1)-Math.Exp(-r1)) / (Math.Exp(r1)+Math.Exp(-r1))); break; // гиперболический тангенс
							case ASinh: stack.Push(Math.Log(r1+Math.Sqrt(r1*r1+1))); break;
 							case ACosh: stack.Push(Math.Log(r1+Math.Sqrt(r1*r1-1))); break;
							case ATanh: stack.Push(Math.Log((1+r1) / (1-r1)) / 2.0); break;
							case Abs :  stack.Push(Math.Abs(r1)); break; // Модуль числа
						}
						break;
					case Swap : // Обменять местами верхние элементы стека
						try
						{
							r2=stack.Pop();
							r1=stack.Pop();
						}
						catch(InvalidOperationException)
						{
							return SetError(Stack_Empty,SP);
						}
						stack.Push(r2);
						stack.Push(r1);
						break;
					case Pi : // Пи
						stack.Push(Math.PI);
						break;
					case Nop : // пустая операция
						break;
					case uPlus : // унарный плюс
						break;
					case Pause : // конец выполнения частичной программы
						break;
					default :
						return SetError(Unknown_Command,SP); // неправильный код операции

				}
				SP++; 
				// SP already points after the Pause, so Continue picks up the next part from
				// there.
				if(_n == Pause) break; // конец выполнения частичной программы
			}
			// At Stop a value left on the stack becomes Result, as at a Pause; after a trailing ';'
			// the stack is empty and Result keeps the last part's value.
			if(_n == Stop)
			{
				Program_End = true;
				if(stack.Count > 0) Result = stack.Pop();
				return SetError(OK,SP);
			}

			// запись результата вычислений
			try
			{
				r1 = stack.Pop();
			}
			catch(InvalidOperationException)
			{
				return SetError(Stack_Empty,SP);
			}
			Result = r1;
			
			return SetError(OK,SP); // все верно
		}
		
		//---------------
		
		// Ф-я определяет приоритет
		public uint PrioryOp(uint c)
		{ // c - код операции
			// STO and RCL are only matched here as bare tags; tokens carrying a register index
			// reach the final PEqual return instead.
			if(c == STO) return PSTO;
			if(c == RCL) return PRCL;
			if(c == Plus || c == Minus) return PPlusMinus;
			if(c == Mul || c == Div) return PMulDiv;
			if(c == uPlus || c == uMinus) return PuPlusMinus;
			// Codes between uMinus and Equal (functions, Pow, Swap, Dup) share the function
			// priority, so '^' binds as tightly as a function call.
			if(c > uMinus && c < Equal) return PFun;
			if(c == Stop || c == Pause)return PStopPause;
			// Anything else, including STO with a register, gets priority 1, so '=' is pushed late
			// and emitted after its whole right-hand side.
			return PEqual;
			
		}

		
		//------------------------
		// Перевод таблицы лексем в таблицу скомпилированных команд
		
		public void Compile()
		{
		// Таблица временного хранения операторов
			Stack<uint> Env = new Stack<uint>();
			SP_Compile = 0;
			if(error != OK) return;
			
			uint c,e,pp;
			int i;
			bool err;
			int er;
			bool er2;
			bool er3;
			for(i= 0;i < SP_Token;i++)
			{
				c = Token[i];// очередной символ из таблицы лексем
				
				if(c >= RCL && c < STO)
				{// это число
					Prog[SP_Compile++] = c; // записываем его в таблицу скомпилированных команд
				}
				else if (c == Pause)
				{
					// выталкиваем все операторы из временной таблицы
					err = true;
					// Empties the operator stack before the Pause so each part between ';' is
					// complete on its own.
					while (err)
					{
						try
						{
							e = Env.Pop();
							Prog[SP_Compile++] = e;
						}
						catch(InvalidOperationException)
						{
							err = false;
						}
					}
					Prog[SP_Compile++] = c; // записываем в таблицу скомпилированных команд
				}
				else if (c == LB)
				{// левая скобка записываем в таблицу временного хранения операторов
					
					Env.Push(c);
				}
				else if (c == Comma)
				{// разделитель аргументов в фунцк
					
					er = 1;
					while (er == 1)
					{
						
						try
						{
							// A separator emits operators only down to the enclosing '(' so the
							// function word stays stacked until its ')'.
							e = Env.Peek();
							if(e == LB || e == Comma)
							{// если встречена ( или , то прекратить выборку из таб. врем хран. опер.
								break;
							}
							e = Env.Pop();
							Prog[SP_Compile++] = e;
						}
						catch(InvalidOperationException)
						{
							er = 0;
						}
					}
				}
				else if (c == RB)
				{
					// правая скобка
					er2 = true;
					while (er2)
					{
						try
						{
							// Pops up to the matching '('; the '(' is dropped, and the function
							// pushed before it is emitted later by a lower-priority operator or at
							// the end.
							e = Env.Pop();
							if(e == LB)
							{// достигли левой скобки прекратить выборку
								break;
							}
							Prog[SP_Compile++] = e;
						}
						catch(InvalidOperationException)
						{
							er2 = false;
						}
					}
				}
				else
				{
					// действие
					er3 = true;
					while (er3)
					{
						
						try
						{
							e = Env.Peek();
							if(e == LB)
							{
								break;
							}
							pp = PrioryOp(e); // определяем приоритет лексемы
							// Equal priority also pops, making operators left-associative: "8-2-1"
							// gives 8 2 - 1 -.
							if(PrioryOp(c) <= pp)
							{ // сравниваем с лексемой во временной таблице
								e = Env.Pop();
								Prog[SP_Compile++] = e;
							}
							else
							{// приоритет лексемы во временной таблице ниже
								er3 = false;
							}
						}
						catch(InvalidOperationException)
						{
							er3 = false;
						}
					}
					Env.Push(c);
				}
			}
			er3 = true;
			while (er3)
			{
				
				try
				{
					// Operators still stacked at the end are written to Prog, as before a Pause.
					e = Env.Pop(); // выталкиваем остатки из врем. табл.
					Prog[SP_Compile++] = e;
				}
				catch(InvalidOperationException)
				{
					er3 = false;
				}
			}
			Prog[SP_Compile++] = Stop; // конец программы
		}

		#endregion CalcOPN_Methods
		#endregion Methods
		
	};
	
}
