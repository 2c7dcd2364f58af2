#!/usr/bin/env bash
# The README's test command: builds the stand-ins, the program and its tests, then runs the tests
# under Xvfb inside a network namespace of the project's own (pingtest, 10.77.0.1/24) whose only
# neighbours are two test hosts in namespaces of their own (10.77.0.2 hostone, the gateway, and
# 10.77.0.3 hosttwo); 10.77.0.9 has nothing behind it. Everything is removed afterwards.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
make -s -C "$root/stubs"
dotnet build "$root/tests/Ping.Tests" -nologo -v q

cleanup() {
    for n in pingtest pinghost1 pinghost2; do ip netns del "$n" 2>/dev/null || true; done
    rm -rf /etc/netns/pingtest
}
trap cleanup EXIT
cleanup
ip netns add pingtest
ip -n pingtest link set lo up
ip -n pingtest link add br0 type bridge
ip -n pingtest addr add 10.77.0.1/24 dev br0
ip -n pingtest link set br0 up
for i in 1 2; do
    ip netns add pinghost$i
    ip -n pinghost$i link set lo up
    ip link add host$i netns pingtest type veth peer name eth0 netns pinghost$i
    ip -n pinghost$i addr add 10.77.0.$((i + 1))/24 dev eth0
    ip -n pinghost$i link set eth0 up
    ip -n pingtest link set host$i master br0 up
done
ip -n pingtest route add default via 10.77.0.2
mkdir -p /etc/netns/pingtest
printf '127.0.0.1 localhost\n10.77.0.2 hostone\n10.77.0.3 hosttwo\n' > /etc/netns/pingtest/hosts
: > /etc/netns/pingtest/resolv.conf

export MONO_IOMAP=all LD_LIBRARY_PATH="$root/stubs" PATH="$root/stubs:$PATH"
export PING_STUB_LOG=${PING_STUB_LOG:-$(mktemp)}
bin="$root/tests/Ping.Tests/bin/Debug/net48"
run() {
    ip netns exec pingtest timeout -k 10 600 xvfb-run -a -s "-screen 0 1024x768x24" \
        mono --debug "$bin/xunit.console.exe" "$bin/Ping.Tests.dll" -noappdomain -parallel none "$@"
}
# Mono's libgdiplus now and then dies of a heap fault in fontconfig as the first form is made (about
# one run in ten here). A run ended by a signal or the time limit, not by a failed test, runs once more.
run "$@" || { rc=$?; [ "$rc" -ge 124 ] || exit "$rc"; echo "test runner ended with $rc; running again"; run "$@"; }
