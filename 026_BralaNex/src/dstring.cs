/*
 * DString is a growable UTF-8 byte buffer that always keeps a 0 byte after its content. It can
 * append raw bytes, strings, or list elements quoted with braces or backslashes. When space runs
 * out, an append replaces the array with one twice the needed length. AppendElement first calls
 * ScanElement to choose a quoting style and get an upper bound on output size, then reserves that
 * space. It then adds a separating space if NeedSpace asks for one, and ConvertElement writes the
 * quoted bytes.
 */
using System;
using System.Text;

namespace BralaNex {
public class DString {
public DString() {
buff = new byte[DSTRING_STATIC_SIZE];
buff[0] = (byte)0;
length = 0;
spaceAvl = DSTRING_STATIC_SIZE;
}
public DString(int size) {
if(size <= 0) {
size = DSTRING_STATIC_SIZE;
} else {
// The extra byte leaves room for the terminating zero after size content bytes.
size++;
}
buff = new byte[size];
buff[0] = (byte)0;
length = 0;
spaceAvl = size;
}
public DString(string str) {
// UTF-8 uses at most 3 bytes per UTF-16 unit, plus one byte for the terminator; for example, "abc"
// gives 10, which is then raised to 200.
spaceAvl = 3 * str.Length + 1;
if(spaceAvl < DSTRING_STATIC_SIZE) {
spaceAvl = DSTRING_STATIC_SIZE;
}
buff = new byte[spaceAvl];
length = 0;
this.Append(utf8.GetBytes(str));
}
const int DONT_USE_BRACES = 0x01;
const int USE_BRACES = 0x02;
const int BRACES_UNMATCHED = 0x04;
/// <summary>
/// Counts bytes up to the first zero or the end of the array, so an array with no terminator yields
/// its full length.
/// </summary>
public static int strlen(byte[] str) {
int i;
for(i = 0;(i < str.Length) && (str[i] != 0);i++) {
// nada
}
return i;
}
public byte[] Append(byte[] str) {
return this.Append(str, -1);
}
public byte[] Append(string str) {
return this.Append(utf8.GetBytes(str));
}
public byte[] Append(byte[] str,int length) {
return this.Append(str,0,length);
}
public byte[] Append(byte[] str,int offset,int slen) {
// A negative count means the source is zero-terminated; strlen measures from index 0, not from
// offset.
if(slen < 0) {
slen = strlen(str);
}
int newLen = this.length + slen;
// Using >= keeps a slot free for the terminator; for example, length 150 plus 50 bytes in 200
// slots grows the buffer to 400.
if(newLen >= this.spaceAvl) {
this.spaceAvl = 2 * newLen;
byte[] newbuff = new byte[this.spaceAvl];
int i;
for(i = 0;i < this.length;i++) {
newbuff[i] = this.buff[i];
}
this.buff = newbuff;
}
int j;
for(j = 0;j < slen;j++) {
this.buff[this.length + j] = str[offset + j];
}
this.length += slen;
this.buff[this.length] = (byte)0;
return this.buff;
}
public byte[] Append(byte b) {
int newLen = this.length + 1;
if(newLen >= this.spaceAvl) {
this.spaceAvl = 2 * newLen;
byte[] newbuff = new byte[this.spaceAvl];
int i;
for(i = 0;i < this.length;i++) {
newbuff[i] = this.buff[i];
}
this.buff = newbuff;
}
this.buff[this.length++] = b;
this.buff[this.length] = (byte)0;
return this.buff;
}
public byte[] AppendElement(string str) {
return this.AppendElement(utf8.GetBytes(str));
}
public byte[] AppendElement(byte[] str) {
int slen = strlen(str);
int[] rc = DString.ScanElement(str,slen);
int flags = rc[0];
// rc[1] is ScanElement's worst-case output size, and the extra 1 covers a possible separating
// space.
int newLen = rc[1] + this.length + 1;
if(newLen > this.spaceAvl) {
this.spaceAvl = 2 * newLen;
byte[] newbuff = new byte[this.spaceAvl];
int i;
for(i = 0;i < this.length;i++) {
newbuff[i] = this.buff[i];
}
this.buff = newbuff;
}
if(this.NeedSpace()) {
this.buff[this.length++] = (byte)' ';
}
this.ConvertElement(str,slen,flags);
return this.buff;
}
private void ConvertElement(byte[] src,int slen,int flags) {
if(slen == 0) {
this.buff[this.length++] = (byte)'{';
this.buff[this.length++] = (byte)'}';
this.buff[this.length] = (byte)0;
return;
}
int i = 0;
int len = slen;
// Braces are used only when something needs quoting and nothing forbids them; in that case the
// content is copied verbatim between them.
if(((flags & DString.USE_BRACES) != 0) &&((flags & DString.DONT_USE_BRACES) == 0)) {
this.buff[this.length++] = (byte)'{';
int j;
for(j = 0;j < slen;j++) {
this.buff[this.length + j] = src[j];
}
this.length += slen;
this.buff[this.length++] = (byte)'}';
} else {if(src[i] == (byte)'{') {
this.buff[this.length++] = (byte)'\\';
this.buff[this.length++] = (byte)'{';
i++;
flags |= DString.BRACES_UNMATCHED;
}
while(i < len) {
char c = (char)src[i];
switch(c) {
case ';':
case '[':
case '\\':
case ']':
case '$':
case ' ':
case '"':
this.buff[this.length++] = (byte)'\\';
this.buff[this.length++] = (byte)c;
break;
case '\f':
this.buff[this.length++] = (byte)'\\';
this.buff[this.length++] = (byte)'f';
break;
case '\n':
this.buff[this.length++] = (byte)'\\';
this.buff[this.length++] = (byte)'n';
break;
case '\r':
this.buff[this.length++] = (byte)'\\';
this.buff[this.length++] = (byte)'r';
break;
case '\t':
this.buff[this.length++] = (byte)'\\';
this.buff[this.length++] = (byte)'t';
break;
case '\v':
this.buff[this.length++] = (byte)'\\';
this.buff[this.length++] = (byte)'v';
break;
case '{':
case '}':
if((flags & DString.BRACES_UNMATCHED) != 0) {
this.buff[this.length++] = (byte)'\\';
}
goto default;
default:
this.buff[this.length++] = (byte)c;
break;
}
i++;
}
}
this.buff[this.length] = (byte)0;
}
public int Length() {
return this.length;
}
/// <summary>
/// No space is needed after an empty buffer, or after whitespace that is not backslash-escaped.
/// After a run of '{', the byte before the run decides: "a {" needs none, and a lone "{" needs
/// none.
/// </summary>
private bool NeedSpace() {
if(this.length == 0) {
return false;
}
int i = this.length - 1;
char c = (char)this.buff[i];
if(c == '{') {
do {
if(i == 0) {
return false;
}
i--;
} while(this.buff[i] == (byte)'{');
if(Char.IsWhiteSpace((char)this.buff[i])) {
return false;
}
return true;
}
if(Char.IsWhiteSpace(c)) {if((i == 0) ||(this.buff[i - 1] != (byte)'\\')) {return false;}}
return true;
}
/// <summary>
/// Returns {flags, size bound}. Empty input yields USE_BRACES and bound 2, which fits "{}". For
/// example, "a b" gives USE_BRACES and a bound of 8.
/// </summary>
public static int[] ScanElement(byte[] src,int length) {
int j = 0;
int nestingLevel = 0;
int i = 0;
int len = length;
int[] ret = new int[2];
if(i == len) {
ret[0] = DString.USE_BRACES;
ret[1] = DString.USE_BRACES;
return ret;
}
char ch = (char)src[i];
if((ch == '{') || (ch == '"')) {
j |= DString.USE_BRACES;
}
while(i != len) {
ch = (char)src[i];
switch(ch) {
case ' ':
case '$':
case ';':
case '[':
case '\f':
case '\n':
case '\r':
case '\t':
case '\v':
j |= DString.USE_BRACES;
break;
case '{':
nestingLevel++;
break;
case '}':
if(--nestingLevel < 0) {
j |= (DString.BRACES_UNMATCHED | DString.DONT_USE_BRACES);
}
break;
case '\\':
if((i + 1 == len) || (src[i + 1] == (byte)'\n')) {
// Assigning here, instead of or-ing, drops any USE_BRACES flag set earlier.
j = (DString.BRACES_UNMATCHED | DString.DONT_USE_BRACES);
} else {
// Skips the escaped byte so it is not scanned on its own.
i++;
j |= DString.USE_BRACES;
}
break;
}
i++;
}
if(nestingLevel != 0) {
j =(DString.BRACES_UNMATCHED | DString.DONT_USE_BRACES);
}
ret[0] = j;
// Here i equals length: each byte expands to at most two, plus two bytes for braces.
ret[1] = 2 * i + 2;
return ret;
}
/// <summary>
/// Negative lengths become 0. Growing allocates exactly len+1 bytes and leaves the new tail zero,
/// while shrinking keeps the array and only moves the terminator.
/// </summary>
public void SetLength(int len) {
if(len < 0) {
len = 0;
}
if(len > this.length) {
this.spaceAvl = len + 1;
byte[] newbuff = new byte[this.spaceAvl];
int i;
for(i = 0;i < this.length;i++) {
newbuff[i] = this.buff[i];
}
this.buff = newbuff;
}
this.length = len;
this.buff[this.length] = (byte)0;
}
public override String ToString() {
return utf8.GetString(buff,0,length);
}
/// <summary>
/// Returns the live backing array, which can be longer than Length() and is replaced whenever an
/// append grows it.
/// </summary>
public byte[] Value() {
return this.buff;
}
static UTF8Encoding utf8 = new UTF8Encoding(false);
const int DSTRING_STATIC_SIZE = 200;
private byte[] buff;
private int length;
private int spaceAvl;
}
}
