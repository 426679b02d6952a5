/*
 * Stand-in for t4w.dll, the Windows tag reader library, together with its reader and one tag.
 * Written in C because Mono can only call native code (the one part of this repository that is
 * not Visual Basic). It serves the six functions FMain calls, with the status codes of t4w.vb.
 *
 * T4W_PORT=n  the COM port number the reader sits on (unset: no reader).
 * T4W_TAG=f   the tag in the field, a text file of hex bytes: the tag type, the 5-byte serial
 *             number, then the data, 4 bytes a block. No file: no tag. Writes are kept in it.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define T4_NOERROR 0
#define T4_NOTAG 1
#define T4_ADRESSERROR 4
#define T4_NOTSELECTED 7
#define T4_NOTINIT 161
#define T4_V24_INITFAIL 162

static int opened, selected;
static unsigned char tag[6 + 4 * 256]; /* type, serial number, blocks */
static int tag_length;

static int reader_port(void)
{
    const char *port = getenv("T4W_PORT");
    return port ? atoi(port) : 0;
}

static int load_tag(void)
{
    const char *path = getenv("T4W_TAG");
    FILE *file = path ? fopen(path, "r") : NULL;
    unsigned int value;
    if (!file) return 0;
    tag_length = 0;
    while (tag_length < (int)sizeof tag && fscanf(file, "%x", &value) == 1) tag[tag_length++] = value;
    fclose(file);
    return tag_length >= 6;
}

static void save_tag(void)
{
    FILE *file = fopen(getenv("T4W_TAG"), "w");
    int i;
    if (!file) return;
    for (i = 0; i < tag_length; i++) fprintf(file, i + 1 < tag_length ? "%02X " : "%02X\n", tag[i]);
    fclose(file);
}

/* Checks a transfer of count blocks from block against the selected tag. */
static int check_blocks(unsigned char block, unsigned char count)
{
    if (!selected) return T4_NOTSELECTED;
    if (6 + 4 * (block + count) > tag_length) return T4_ADRESSERROR;
    return T4_NOERROR;
}

int T4FindCOMPortNr(void)
{
    return reader_port();
}

/* Takes "COMn:" or "\\.\COMn". */
int T4Init(const char *com_port)
{
    const char *name = com_port ? strstr(com_port, "COM") : NULL;
    if (!name || reader_port() == 0 || atoi(name + 3) != reader_port()) return T4_V24_INITFAIL;
    opened = 1;
    return T4_NOERROR;
}

int T4DeInit(void)
{
    opened = selected = 0;
    return T4_NOERROR;
}

int T4SelectTag(unsigned char *tag_type, unsigned char *serial_number)
{
    selected = 0;
    if (!opened) return T4_NOTINIT;
    if (!load_tag()) return T4_NOTAG;
    *tag_type = tag[0];
    memcpy(serial_number, tag + 1, 5);
    selected = 1;
    return T4_NOERROR;
}

int T4ReadData(unsigned char block, unsigned char count, unsigned char *data)
{
    int status = check_blocks(block, count);
    if (status == T4_NOERROR) memcpy(data, tag + 6 + 4 * block, 4 * count);
    return status;
}

int T4WriteData(unsigned char block, unsigned char count, const unsigned char *data)
{
    int status = check_blocks(block, count);
    if (status != T4_NOERROR) return status;
    memcpy(tag + 6 + 4 * block, data, 4 * count);
    save_tag();
    return T4_NOERROR;
}
