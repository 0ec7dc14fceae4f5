#!/bin/sh
# Stand-in for the mail programs that the editor's export starts with the exported message
# (Thunderbird: -compose ...,message=<file>; SendBlaster 4: --file:<file>). The programs are not
# rebuilt: this script keeps what it is given, its command line and a copy of the message file,
# in ${TMPDIR:-/tmp}/mailclient/. Register it as the program under App Paths (see the README).
dir="${TMPDIR:-/tmp}/mailclient"
mkdir -p "$dir"
stamp=$(date +%s%N)
printf '%s\n' "$*" > "$dir/$stamp.args"
file=$(printf '%s' "$*" | sed -n -e 's/.*message=//p' -e 's/.*--file://p' | tr -d '"')
if [ -n "$file" ] && [ -f "$file" ]; then
    cp "$file" "$dir/$stamp.$(basename "$file")"
fi
