# Shared by the stand-ins for Windows programs in this folder (sourced, not run).
# WINDIR_LOG names the file that records every call (default: calls.log in the run's %temp%).
STUB_SYSTEM32="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
STUB_WINDIR="${windir:-$(dirname "$STUB_SYSTEM32")}"
STUB_LOG="${WINDIR_LOG:-${temp:-${TMPDIR:-/tmp}}/calls.log}"

# protokoll NAME ARGS...: one line "NAME arg1 arg2 ..." in the call log.
protokoll() {
    local name="$1"; shift
    [ -w "$(dirname "$STUB_LOG")" ] || return 0
    printf '%s' "$name" >> "$STUB_LOG"
    local a; for a in "$@"; do printf ' %s' "$a" >> "$STUB_LOG"; done
    printf '\n' >> "$STUB_LOG"
}

# unixpfad PATH: a Windows path of the run as a Linux path ("\" -> "/", drive letter dropped).
unixpfad() {
    local p="${1//\\//}"
    p="${p%\"}"; p="${p#\"}"
    [[ "$p" =~ ^[A-Za-z]:(.*)$ ]] && p="${BASH_REMATCH[1]}"
    printf '%s' "$p"
}
