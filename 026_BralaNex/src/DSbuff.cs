/*
 * A DString that also holds a link to another DSbuff, so buffers can form a chain.
 */
namespace BralaNex {
public class DSbuff : DString {
public DSbuff(int sz) : base(sz) {
this.next = null;
}
internal DSbuff next;
}
}
